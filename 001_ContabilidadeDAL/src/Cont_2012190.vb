' Adds account 881, "Resultado líquido do exercício", to the chart of accounts through the shared
' ContasPOC helper, tagged with _LogVersao; Run passes control to the inherited MotherRun.
Imports MilaLia.Core
Imports SubSonic

Friend Class Cont_2012190
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.190"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("881", "Resultado líquido do exercício", 1, _LogVersao, True)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.190"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 9, 16, 15, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
