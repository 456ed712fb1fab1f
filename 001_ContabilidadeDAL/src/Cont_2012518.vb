''' <summary>
''' Passes code 541019, the value 5, rubric 06.03.01.99.77 with its long and short descriptions, the
''' year 2022 and this step's log tag to CriaNovaRubricaReceitaEstado. Run delegates to the
''' inherited MotherRun.
''' </summary>
Friend Class Cont_2012518
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.518"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541019", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.518"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 10, 19, 15, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
