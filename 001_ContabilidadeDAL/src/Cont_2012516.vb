''' <summary>
''' Changes the description of one State revenue rubric for the 2022 economic year, tagging the
''' change with this step's log string, then asks the updates service to create two tables. Run
''' passes control to the inherited MotherRun, and Version identifies the step.
''' </summary>
Friend Class Cont_2012516
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.516"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.UpdateRubricaDescricaoReceitaEstado("06.05.01.99.77", "Rec proprias escolas-Agr escolas -Continente-Outras", "06.05.01.99.77", 2022, _LogVersao)

        Dim aus As New DAL.ActualizacoesService

        aus.CriaTabela("LogotiposRelatoriosContabilidade")
        aus.CriaTabela("ControloAcessosContabilidade")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.516"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 10, 7, 17, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
