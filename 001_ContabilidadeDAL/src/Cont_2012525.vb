' Adds columns through CriaCampo: three to M_RequisicaoFundosRubricas, three FLOAT columns to
' D_AnoEconomico and one INT column to M_RequisicaoFundos, each with "0" as the last argument. Run
' delegates to the inherited MotherRun, and Version and CreatedOn identify the step.
Imports MilaLia.Core

Friend Class Cont_2012525
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.525"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Compromisssos", "M_RequisicaoFundosRubricas", "FLOAT", "0")
        CriaCampo("SaldoComp", "M_RequisicaoFundosRubricas", "FLOAT", "0")
        CriaCampo("Fk_ClEconomica", "M_RequisicaoFundosRubricas", "INT", "0")

        CriaCampo("SaldoNumerarioEscola", "D_AnoEconomico", "FLOAT", "0")
        CriaCampo("SaldoNumerarioASE", "D_AnoEconomico", "FLOAT", "0")
        CriaCampo("SaldoNumerarioExtraOr", "D_AnoEconomico", "FLOAT", "0")

        CriaCampo("Fk_FonteFinanciamento", "M_RequisicaoFundos", "INT", "0")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.525"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 12, 13, 10, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
