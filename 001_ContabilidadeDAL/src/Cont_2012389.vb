' Replaces eleven named indexes on M_LancamentoPOC with two new nonclustered indexes. Each drop is
' guarded by IF EXISTS and each create by IF NOT EXISTS, both checked by index name in sysindexes,
' so a second run drops and creates nothing. All the statements sit inside one Try. An exception
' therefore stops the remaining statements and is caught without being rethrown, so the caller of
' ChildRun does not see it. A failure partway can leave some old indexes dropped and the new ones
' not yet created.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Friend Class Cont_2012389
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.389"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Try


            Dim sSQL As String = ""

            ' An array literal turned into a list. Each name is substituted into both the
            ' existence check and the DROP INDEX statement.
            Dim lstIndicesToRemove As List(Of String) = {"idx_conta_vd_vc_FKOrcDesp",
                                                         "idx_conta_vd_vc_FKOrcRec",
                                                         "IDX_Enc_Lanc_Credito",
                                                         "idx_LancAnoEscolaTipo",
                                                         "idx_lancP_Num_Cont_VDC",
                                                         "idx_MLancPOC_Esc_AnoE_FKFC",
                                                         "idx_MLancPOC_Esc_AnoE_FKRelASE",
                                                         "idx_MLancPOC_FKE_DTL_CL",
                                                         "idx_MLancPOC_FKEsc_AnoE_FKFCAse",
                                                         "Index_LancamentosPOC",
                                                         "Index_LancamentosPOC2"
                                                        }.ToList

            For Each strIndice As String In lstIndicesToRemove

                ' The existence check matches only on the index name; the table is not part of the
                ' check.
                sSQL = "IF EXISTS (SELECT name FROM sysindexes "
                sSQL &= "WHERE name = '" & strIndice & "') "
                sSQL &= "DROP INDEX " & strIndice & " ON [dbo].[M_LancamentoPOC] "

                ' The statement is sent through SQL.Q, and the returned value is not used.
                SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

            Next

            ' The key columns start with FK_Escola and AnoEconomico, followed by DataLancamento
            ' and the others. Searches that filter on school and year first can therefore seek
            ' into this index. The INCLUDE columns are stored in its leaf level, so queries that
            ' read them do not have to return to the base table.
            sSQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sSQL &= "WHERE name = 'idx_MLancPOC_New') "
            sSQL &= "CREATE NONCLUSTERED INDEX [idx_MLancPOC_New] "
            sSQL &= "ON [dbo].[M_LancamentoPOC] ("
            sSQL &= "[FK_Escola],"
            sSQL &= "[AnoEconomico],"
            sSQL &= "[DataLancamento],"
            sSQL &= "[CodigoTipoLancamento],"
            sSQL &= "[FK_Encargo],"
            sSQL &= "[ValorCredito],"
            sSQL &= "[FK_EncargoSASE],"
            sSQL &= "[FK_RelacaoNecessidadeSASE],"
            sSQL &= "[FK_FolhaCofreSASE],"
            sSQL &= "[AnulacaoDePK_LancamentoPOC]"
            sSQL &= ") "
            sSQL &= "INCLUDE ("
            sSQL &= "[NumeroLancamento],"
            sSQL &= "[DescricaoLancamento],"
            sSQL &= "[ContaPOC],"
            sSQL &= "[ValorDebito],"
            sSQL &= "[FK_FolhaCofre],"
            sSQL &= "[AlteracaoManual],"
            sSQL &= "[FK_ReqFundosMaterial],"
            sSQL &= "[FK_ReqFundosPessoal],"
            sSQL &= "[FK_GuiaMaterial],"
            sSQL &= "[FK_GuiaPessoal],"
            sSQL &= "[FK_FolhaVencimentos],"
            sSQL &= "[FK_OrcamentoReceitaValor],"
            sSQL &= "[FK_OrcamentoDespesaValor],"
            sSQL &= "[FK_RelacaoNecessidade],"
            sSQL &= "[FK_POCEAmortizacoes],"
            sSQL &= "[FK_POCECargaHorVenc],"
            sSQL &= "[FK_ReceitaNaoCobrada],"
            sSQL &= "[FK_BalancoValorSASE],"
            sSQL &= "[Fk_SaldosIniciais],"
            sSQL &= "[Fk_BalancoExistencias],"
            sSQL &= "[Fk_AquisicaoBens],"
            sSQL &= "[Fk_AbateBens],"
            sSQL &= "[AnoEncerrAnalitica],"
            sSQL &= "[TipoEncerrAbertura]) "

            SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

            ' Keyed on DataLancamento alone. This serves date-range searches that do not start
            ' with school and year, and includes a smaller column set.
            sSQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sSQL &= "WHERE name = 'idx_MLancPOC_New2') "
            sSQL &= "CREATE NONCLUSTERED INDEX [idx_MLancPOC_New2] "
            sSQL &= "ON [dbo].[M_LancamentoPOC] ([DataLancamento]) "
            sSQL &= "INCLUDE ([CodigoTipoLancamento],[NumeroLancamento],[DescricaoLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[CreatedOn],[AnulacaoDePK_LancamentoPOC],[AlteracaoManual],[FK_OrcamentoReceitaValor],[FK_OrcamentoDespesaValor]) "

            SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        Catch ex As Exception
            ' Any failure in the drops or creates ends here, and execution continues after the End
            ' Try.
            Dim s As String = ""
        End Try
    End Sub

    Public Overrides Function Version() As String

        Return "2012.389"

    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #2/18/2019 2:16:00 PM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
