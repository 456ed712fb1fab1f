' Adds a covering index on M_LancamentoPOC keyed by school and economic year when it is absent,
' then calls ValidaContas for account 0.
Imports MilaLia.Core

Friend Class Cont_2012377
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.377"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Try
            Dim strIDX As String
            ' The existence check goes by index name alone across sysindexes, so the name has to
            ' stay unique in the database for the check to refer to this index.
            strIDX = "IF NOT EXISTS (SELECT name FROM sysindexes "
            strIDX += "WHERE name = 'idx_MLancPOC_FKE_DTL_CL') "
            strIDX += "CREATE NONCLUSTERED INDEX [idx_MLancPOC_FKE_DTL_CL] "
            strIDX += "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico]) "
            ' The INCLUDE list stores these columns in the index leaf rows, so queries filtering
            ' on FK_Escola and AnoEconomico can read them without going to the table.
            strIDX += "INCLUDE ([FK_Encargo],[DataLancamento],[CodigoTipoLancamento],[NumeroLancamento],[DescricaoLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[CreatedOn],[CreatedBy],[ModifiedOn],[ModifiedBy],[AnulacaoDePK_LancamentoPOC],[FK_FolhaCofre],[AlteracaoManual],[FK_ReqFundosMaterial],[FK_ReqFundosPessoal],[FK_GuiaMaterial],[FK_GuiaPessoal],[FK_FolhaVencimentos],[FK_OrcamentoReceitaValor],[FK_OrcamentoDespesaValor],[FK_RelacaoNecessidade],[FK_POCEAmortizacoes],[FK_POCECargaHorVenc],[FK_RelacaoNecessidadeSASE],[FK_EncargoSASE],[FK_ReceitaNaoCobrada],[FK_FolhaCofreSASE],[FK_BalancoValorSASE],[Fk_SaldosIniciais],[Fk_BalancoExistencias],[Fk_AquisicaoBens],[Fk_AbateBens],[AnoEncerrAnalitica],[TipoEncerrAbertura]) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strIDX, SQL.EmptyParam)
        Catch ex As Exception
            Dim esg = ""
        End Try


        ValidaContas("0")


    End Sub

    Private Sub ValidaContas(Conta As String)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.377"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 18, 14, 12, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
