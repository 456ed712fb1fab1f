''' <summary>
''' Makes one call to DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado. It passes a fixed code,
''' the value 5, a classification, a full and a short description, the year 2017 and the _LogVersao
''' label. Run goes through the inherited MotherRun.
''' </summary>
Class Cont_2012284
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.284"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Criacao da nova rubrica
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", 2017, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.284"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 11, 24, 18, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)

    End Sub

End Class
