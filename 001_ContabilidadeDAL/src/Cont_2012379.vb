' Adds a covering index on M_LancamentoPOC when it is absent, keyed by school, economic year and
' FK_EncargoSASE, with the other entry columns carried in INCLUDE.
Imports MilaLia.Core

Friend Class Cont_2012379
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.379"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Try
            Dim strIDX As String
            ' The sysindexes lookup by name makes reruns skip creation, so this name must not be
            ' reused by another index.
            strIDX = "IF NOT EXISTS (SELECT name FROM sysindexes "
            strIDX += "WHERE name = 'idx_MLancPOC_Esc_AnoE_FKFC') "
            strIDX += "CREATE NONCLUSTERED INDEX [idx_MLancPOC_Esc_AnoE_FKFC] "
            strIDX += "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico],[FK_EncargoSASE]) "
            ' FK_EncargoSASE is a key column here, so it is left out of the INCLUDE list; SQL
            ' Server does not allow a column to be both key and included.
            strIDX += "INCLUDE ([FK_Encargo],[DataLancamento],[CodigoTipoLancamento],[NumeroLancamento],[DescricaoLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[CreatedOn],[CreatedBy],[ModifiedOn],[ModifiedBy],[AnulacaoDePK_LancamentoPOC],[FK_FolhaCofre],[AlteracaoManual],[FK_ReqFundosMaterial],[FK_ReqFundosPessoal],[FK_GuiaMaterial],[FK_GuiaPessoal],[FK_FolhaVencimentos],[FK_OrcamentoReceitaValor],[FK_OrcamentoDespesaValor],[FK_RelacaoNecessidade],[FK_POCEAmortizacoes],[FK_POCECargaHorVenc],[FK_RelacaoNecessidadeSASE],[FK_ReceitaNaoCobrada],[FK_FolhaCofreSASE],[FK_BalancoValorSASE],[Fk_SaldosIniciais],[Fk_BalancoExistencias],[Fk_AquisicaoBens],[Fk_AbateBens],[AnoEncerrAnalitica],[TipoEncerrAbertura]) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strIDX, SQL.EmptyParam)
        Catch ex As Exception
            Dim esg = ""
        End Try


    End Sub


    ''' <summary>
    ''' Returns the number also found in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.379"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 23, 16, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
