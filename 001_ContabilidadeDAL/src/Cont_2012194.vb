' Adds eight chart-of-accounts entries through the shared ContasPOC helper, tagged with
' _LogVersao. They cover due twelfths and available credits, each for current and capital
' spending. Each has an FF113 variant with a code ending in 8 and an FF288 variant with a code
' ending in 9. Run delegates to the inherited MotherRun.
Imports MilaLia.Core
Imports SubSonic

Friend Class Cont_2012194
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.194"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The codes are string literals, so the leading 0 reaches the helper exactly as written.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02428", "Duodécimos Vencidos - Correntes - FF113", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02429", "Duodécimos Vencidos - Correntes - FF288", 1, _LogVersao, True)

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02478", "Duodécimos Vencidos - Capital - FF113", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02479", "Duodécimos Vencidos - Capital - FF288", 1, _LogVersao, True)

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02528", "Créditos Disponiveis - Correntes - FF113", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02529", "Créditos Disponiveis - Correntes - FF288", 1, _LogVersao, True)

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02578", "Créditos Disponiveis - Capital - FF113", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("02579", "Créditos Disponiveis - Capital - FF288", 1, _LogVersao, True)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.194"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 13, 16, 50, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
