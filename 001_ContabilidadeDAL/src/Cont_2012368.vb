''' <summary>
''' Adds four nonclustered covering indexes for searches: two on M_LancamentoPOC keyed by school and
''' economic year, one on D_RegistoFolhaCofreMovimentoASE and one on M_Encargo. Each index is
''' created in its own Try block behind an IF NOT EXISTS check. A failure in one therefore does not
''' stop the others, and a rerun changes nothing once the indexes exist.
''' </summary>
Class Cont_2012368
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.368"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Criar indice para Pesquisar Lancamentos Escola Ano
        Try
            ' The existence check matches the name alone across the whole database, not the table
            ' or columns. A same-named index anywhere else therefore also skips creation.
            Dim sql As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'idx_conta_vd_vc_FKOrcRec') "
            sql &= "CREATE NONCLUSTERED INDEX [idx_conta_vd_vc_FKOrcRec] "
            sql &= "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico]) "
            sql &= "INCLUDE ([ContaPOC],[ValorDebito],[ValorCredito],[FK_OrcamentoReceitaValor],[TipoEncerrAbertura]) "
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Catch ex As Exception
            Dim msg As String = ""
        End Try

        'Criar indice para Pesquisar Lancamentos Escola Ano
        Try
            ' Same keys as the index above, but the included columns carry the expense budget link
            ' FK_OrcamentoDespesaValor instead of the revenue one.
            Dim sql As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'idx_conta_vd_vc_FKOrcDesp') "
            sql &= "CREATE NONCLUSTERED INDEX [idx_conta_vd_vc_FKOrcDesp] "
            sql &= "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico]) "
            sql &= "INCLUDE ([ContaPOC],[ValorDebito],[ValorCredito],[FK_OrcamentoDespesaValor],[TipoEncerrAbertura]) "
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Catch ex As Exception
            Dim msg As String = ""
        End Try

        Try
            ' Keys rows by their movement link and includes FK_FolhaCofre, so the lookup from
            ' movement to cash sheet is served from the index alone.
            Dim sql As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'idx_FKFCMovAse_FKFolhaC') "
            sql &= "CREATE NONCLUSTERED INDEX [idx_FKFCMovAse_FKFolhaC] "
            sql &= "ON [dbo].[D_RegistoFolhaCofreMovimentoASE] ([FK_FolhaCofreMovimentoASE]) "
            sql &= "INCLUDE ([FK_FolhaCofre]) "
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Catch ex As Exception
            Dim msg As String = ""
        End Try

        'Criar indice Encargo Folha de Cofre Movimentos
        Try
            ' Lets a search of M_Encargo by FK_FolhaCofre return FK_Folio without reading the
            ' table.
            Dim sql As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'idx_Enc_FKFolhaC_FKFolio') "
            sql &= "CREATE NONCLUSTERED INDEX [idx_Enc_FKFolhaC_FKFolio] "
            sql &= "ON [dbo].[M_Encargo] ([FK_FolhaCofre]) "
            sql &= "INCLUDE ([FK_Folio]) "
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Catch ex As Exception
            Dim msg As String = ""
        End Try

    End Sub


    Public Overrides Function Version() As String
        Return "2012.368"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 2, 13, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
