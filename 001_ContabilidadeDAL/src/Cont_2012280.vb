' Adds eleven BIT NULL columns, each with default "0", to D_ExportacaoIGEFELog through the
' inherited CriaCampo. It then sets all eleven to 1 on rows whose EnviouFicheiro and
' EnvioComSucesso are both 1, but only when the pre-check returned False. That check is read
' before any CriaCampo call, so the backfill depends on the table's state before this step began.
Imports MilaLia.Core

Class Cont_2012280
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.280"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' ExistCampo is the negation of the check, so it is True when VerificaExisteCampoTabela
        ' returned False for BalanceteAnalitico. The check must stay above the CriaCampo calls, or
        ' it would run after CriaCampo had already acted on that column.
        Dim ExistCampo As Boolean = Not VerificaExisteCampoTabela("D_ExportacaoIGEFELog", "BalanceteAnalitico")

        CriaCampo("BalanceteAnalitico", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("BalanceteFinanceiro", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("BalanceteOrcamental", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("FundosDisponiveis", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("Guias", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("Movimentos", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("Obrigacoes", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("PagamentosAtraso", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("ReceitaLiquida", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("ReqFundosMaterial", "D_ExportacaoIGEFELog", "BIT NULL", "0")
        CriaCampo("ReqFundosPessoal", "D_ExportacaoIGEFELog", "BIT NULL", "0")

        If ExistCampo Then
            ' The SET list names the same eleven columns as the CriaCampo calls above, so the two
            ' lists must be changed together.
            Dim strSQL As String = "UPDATE D_ExportacaoIGEFELog SET BalanceteAnalitico = 1, BalanceteFinanceiro = 1, BalanceteOrcamental = 1, "
            strSQL &= "FundosDisponiveis = 1, Guias = 1, Movimentos = 1, Obrigacoes = 1, PagamentosAtraso = 1, ReceitaLiquida = 1, ReqFundosMaterial = 1, ReqFundosPessoal = 1 WHERE (EnviouFicheiro = 1) AND (EnvioComSucesso = 1)"

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.280"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 10, 16, 15, 40, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it goes through the inherited MotherRun instead of calling ChildRun
    ''' directly.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
