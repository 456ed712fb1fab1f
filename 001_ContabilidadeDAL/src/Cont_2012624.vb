' Moves 2025 records from activities 509 and 510 to activity 511 wherever the funding source
' number ends in 019. ChildRun resolves the activity keys first and stops before any write if 511
' is missing or if neither 509 nor 510 is found. It then repoints D_Folio and carries the change
' to E_Orcamento and to two tables on the InovarAse connection for the affected folios. Last, it
' calls the three private helpers for guides, fund requests and accounting entries. Each write
' stamps ModifiedBy with _LogVersao.
Imports InovarDAL
Imports MilaLia.Core.Extensions.Data
Friend Class Cont_2012624
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.624"
    Overrides Sub ChildRun(pkEscola As Integer)

        Dim idAtividadeUsar As Integer

        'Atividade a usar
        Dim q As String = "SELECT PK_Atividade FROM D_Atividade WHERE AnoEconomico = 2025 AND NumAtividade = '511'"
        Dim dt As DataTable
        dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.EmptyParam)
        ' With no row for activity 511 there is nothing to move to, so the update ends without
        ' touching any table.
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        ' Only the first row is used if several 2025 rows share number 511; Try is given 0 as the
        ' fallback for the column.
        idAtividadeUsar = dt.Rows(0).Try(Of Integer)("PK_Atividade", 0)
        q = "SELECT PK_Atividade FROM D_Atividade WHERE AnoEconomico = 2025 AND NumAtividade IN('509','510')"
        dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.EmptyParam)
        ' Past this check the list built below has at least one key, because 509, 510 or both were
        ' found.
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim l509_510 As List(Of Integer) = dt.ColumnAsList(Of Integer)("PK_Atividade")

        'Fonte Financiamento
        q = "UPDATE D_Folio " &
        "SET D_Folio.FK_Atividade=@idAtiv, D_Folio.ModifiedOn = GETDATE(), D_Folio.ModifiedBy =@ut " &
        "FROM D_Folio " &
        "INNER JOIN D_FonteFinanciamento ON PK_FonteFinanciamento=FK_FonteFinanciamento " &
        "WHERE D_Folio.AnoEconomico = 2025 AND RIGHT(NumFonteFinanciamento, 3) ='019' AND FK_Atividade IN " & BuildIN(l509_510, "")
        ' This must run before the SELECT below. That query finds folios by their current
        ' activity, so it picks up the folios moved here along with any that were already on 511.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("idAtiv", idAtividadeUsar), MilaLia.Core.SQL.Parameter("ut", _LogVersao))

        q = "SELECT PK_Folio FROM D_Folio " &
        "INNER JOIN D_FonteFinanciamento ON PK_FonteFinanciamento=FK_FonteFinanciamento " &
        "INNER JOIN D_Atividade ON PK_Atividade=FK_Atividade " &
        "WHERE D_Folio.AnoEconomico=2025 And RIGHT(NumFonteFinanciamento,3)='019' AND NumAtividade = '511'"
        dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.EmptyParam)
        Dim l511 As List(Of Integer) = dt.ColumnAsList(Of Integer)("PK_Folio")

        ' With no matching folio, the E_Orcamento and InovarAse updates are skipped, but the
        ' guide, fund request and entry updates after this block still run.
        If l511.Count > 0 Then
            q = "UPDATE E_Orcamento SET FK_Atividade=@idAtiv, ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE AnoEconomico=2025 AND FK_Folio IN " & BuildIN(l511, "")
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("idAtiv", idAtividadeUsar), MilaLia.Core.SQL.Parameter("ut", _LogVersao))

            ' Errors from the two InovarAse updates are caught and dropped, so they do not stop
            ' the run. The E_Orcamento update above is outside this block, and a failure there
            ' propagates.
            Try

                ' These tables hold the activity as its number text, so rows are matched on '509'
                ' or '510' and set to '511' rather than to idAtividadeUsar.
                q = "UPDATE M_Encargo SET Atividade='511', ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Atividade IN ('509', '510') AND AnoEconomico=2025 AND FK_Folio IN " & BuildIN(l511, "")
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, q, MilaLia.Core.SQL.Parameter("ut", _LogVersao))

                q = "UPDATE R_RelacaoNecessidades SET Atividade='511', ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Atividade IN ('509', '510') AND AnoEconomico=2025 AND FK_Folio IN " & BuildIN(l511, "")
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, q, MilaLia.Core.SQL.Parameter("ut", _LogVersao))

            Catch ex As Exception

            End Try

        End If


        'Concilia: Guias receita/despesa sem administrativo (não aplicável)
        'Concilia: Requisições de fundos sem administrativo
        'Concilia: Não implementado CP/PR

        AtualizaGuiasRepSaldos(idAtividadeUsar)
        AtualizaReqFundos(idAtividadeUsar)

        AtualizaLancamentos()

    End Sub

    ''' <summary>
    ''' Repoints discriminated guide lines whose own funding source ends in 019 and whose current
    ''' activity is 509 or 510. The guide header, the source and the activity must all belong to
    ''' 2025.
    ''' </summary>
    Private Sub AtualizaGuiasRepSaldos(idAtividadeUsar As Integer)

        Dim q As String = "UPDATE G_GuiaRepSaldosDiscriminada " &
            "SET G_GuiaRepSaldosDiscriminada.FK_Atividade=@idAtiv, G_GuiaRepSaldosDiscriminada.ModifiedOn=GETDATE(), G_GuiaRepSaldosDiscriminada.ModifiedBy= @ut " &
            "FROM G_GuiaRepSaldosDiscriminada " &
            "INNER JOIN G_GuiaRepSaldos ON PK_GuiaRepSaldos=FK_GuiaRepSaldos " &
            "INNER JOIN D_FonteFinanciamento ON PK_FonteFinanciamento=G_GuiaRepSaldosDiscriminada.FK_FonteFinanciamento " &
            "INNER JOIN D_Atividade ON PK_Atividade=G_GuiaRepSaldosDiscriminada.FK_Atividade " &
            "WHERE G_GuiaRepSaldos.AnoEconomico=2025 AND D_FonteFinanciamento.AnoEconomico=2025 AND D_Atividade.AnoEconomico=2025 " &
            "AND RIGHT(NumFonteFinanciamento,3)='019' AND D_Atividade.NumAtividade IN ('509', '510') "
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("idAtiv", idAtividadeUsar),
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    ''' <summary>
    ''' Follows the same pattern for fund request lines, except that the funding source comes from
    ''' the M_RequisicaoFundos header while the activity is read from the line.
    ''' </summary>
    Private Sub AtualizaReqFundos(idAtividadeUsar As Integer)

        Dim q As String = "UPDATE M_RequisicaoFundosRubricas " &
            "SET M_RequisicaoFundosRubricas.FK_Atividade=@idAtiv, M_RequisicaoFundosRubricas.ModifiedOn=GETDATE(), ModifiedBy=@ut " &
            "FROM M_RequisicaoFundosRubricas " &
            "INNER JOIN M_RequisicaoFundos ON PK_RequisicaoFundos=FK_RequisicaoFundos " &
            "INNER JOIN D_FonteFinanciamento ON PK_FonteFinanciamento=M_RequisicaoFundos.Fk_FonteFinanciamento " &
            "INNER JOIN D_Atividade ON PK_Atividade=M_RequisicaoFundosRubricas.FK_Atividade " &
            "WHERE M_RequisicaoFundos.AnoEconomico=2025 AND D_FonteFinanciamento.AnoEconomico=2025 and D_Atividade.AnoEconomico=2025 " &
            "AND RIGHT(NumFonteFinanciamento,3)='019' AND D_Atividade.NumAtividade IN ('509', '510') "
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("idAtiv", idAtividadeUsar),
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    ''' <summary>
    ''' Rewrites account codes and descriptions, which are plain text rather than keys, in the 2025
    ''' entries table; nothing happens if that table does not exist.
    ''' </summary>
    Private Sub AtualizaLancamentos()

        'Atualiza os lancamentos: Folios 002A
        'F.F.: 311019
        If Not VerificaExisteTabela("M_LancamentoPOC_2025") Then
            Exit Sub
        End If

        ' In LIKE, # is literal, so this matches accounts with 00509 or 00510 somewhere before a # and 019
        ' after it. REPLACE changes every 00509 and 00510 in the value.
        Dim q As String = "UPDATE M_LancamentoPOC_2025 SET ContaPOC=REPLACE(REPLACE(ContaPOC,'00510','00511'),'00509','00511'), ModifiedOn=GETDATE(), ModifiedBy= @ut  WHERE ContaPOC LIKE '%00510%#%019%' OR ContaPOC LIKE '%00509%#%019%'"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

        ' In LIKE each _ matches any one character, while REPLACE changes only the literal text
        ' 019_509_ and 019_510_.
        q = "UPDATE M_LancamentoPOC_2025 SET ContaPOC=REPLACE(REPLACE(ContaPOC,'019_510_','019_511_'),'019_509_','019_511_'), ModifiedOn=GETDATE(), ModifiedBy= @ut WHERE ContaPOC LIKE '%019_510_%' OR ContaPOC LIKE '%019_509_%'"
        ' Example: 'x019_510_y' becomes 'x019_511_y'. A value such as '019A510B' passes the LIKE,
        ' but REPLACE leaves its text as is and only its stamp changes.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

        ' Example: a description containing '311019 Atividade 509 ' becomes '311019 Atividade 511
        ' '. The trailing space keeps a number such as 5090 out of the match.
        q = "UPDATE M_LancamentoPOC_2025 SET DescricaoLancamento=REPLACE(REPLACE(DescricaoLancamento,'019 Atividade 510 ','019 Atividade 511 '),'019 Atividade 509 ','019 Atividade 511 '), ModifiedOn=GETDATE(), ModifiedBy= @ut WHERE DescricaoLancamento LIKE '%019 Atividade 510 %' OR DescricaoLancamento LIKE '%019 Atividade 509 %' "
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.624"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 1, 7, 15, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
