' Drops eleven columns from D_POCEAmortizacoesValores through the inherited EliminaCampo. It then
' rewrites 2016 entries in M_LancamentoPOC so that no debit or credit amount stays negative: each
' negative amount moves to the opposite side as a positive value, and the original side is set to
' zero.
Imports MilaLia.Core

Friend Class Cont_2012165
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        EliminaCampo("Nivel1", "D_POCEAmortizacoesValores")
        EliminaCampo("Nivel2", "D_POCEAmortizacoesValores")
        EliminaCampo("Nivel3", "D_POCEAmortizacoesValores")
        EliminaCampo("Nivel4", "D_POCEAmortizacoesValores")
        EliminaCampo("Nivel5", "D_POCEAmortizacoesValores")
        EliminaCampo("CodigoEscola", "D_POCEAmortizacoesValores")
        EliminaCampo("CentroCustos", "D_POCEAmortizacoesValores")
        EliminaCampo("TipoEnsino", "D_POCEAmortizacoesValores")
        EliminaCampo("TipoCusto", "D_POCEAmortizacoesValores")
        EliminaCampo("NumAlunos", "D_POCEAmortizacoesValores")
        EliminaCampo("ContaRefletida", "D_POCEAmortizacoesValores")

        Dim query As String
        'Corrigir os registos contabilisticos do orcamento com valores negativos em produtos a receber
        query = "UPDATE M_LancamentoPOC SET ValorCredito = -1 * ValorDebito, ValorDebito = 0, ModifiedOn = GETDATE(), ModifiedBy = 'Atualizacao 2012.165' WHERE (AnoEconomico = 2016) AND (ValorDebito < 0) "
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        'Corrigir os registos contabilisticos do orcamento com valores negativos em custos
        query = "UPDATE M_LancamentoPOC SET ValorDebito = -1 * ValorCredito, ValorCredito = 0, ModifiedOn = GETDATE(), ModifiedBy = 'Atualizacao 2012.165' WHERE (AnoEconomico = 2016) AND (ValorCredito < 0) "
        ' This second pass runs after the debit fix. Rows already flipped now hold a positive
        ' credit, so this statement does not match them or flip them back.
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

    End Sub
    Public Overrides Function Version() As String
        Return "2012.165"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 9, 23, 12, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
