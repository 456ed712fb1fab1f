''' <summary>
''' Creates the 2024 column-5 state-revenue rubric 06.03.11.01.78 for two FFs through the
''' ActualizacoesFuncoes helper and labels the work with _LogVersao. This is the code that 2012.615
''' created for FF 483102, but here the descriptions begin with "RP -" instead of "RPE/AE -". Run
''' forwards the school key to the base class's MotherRun.
''' </summary>
Class Cont_2012616
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Last argument of both helper calls; its number must match the string Version returns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.616"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Creates the same 2024 column-5 rubric and descriptions for FF 462019 and FF 462017. Only
        ' the FF differs between the two calls.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("462019", 5, "06.03.11.01.78", "RP - Adm. Ctral/SFA - Partic. Comunitária em projetos cofinanciados", "Partic. Comunitária em projetos cofinanciados", 2024, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("462017", 5, "06.03.11.01.78", "RP - Adm. Ctral/SFA - Partic. Comunitária em projetos cofinanciados", "Partic. Comunitária em projetos cofinanciados", 2024, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.616"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 9, 4, 11, 4, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
