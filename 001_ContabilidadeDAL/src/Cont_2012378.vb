' Realigns the folio-type suffix in account codes of 2019 entries of school 1, then adds a
' covering index on M_LancamentoPOC by school, year and FK_FolhaCofreSASE when it is absent. The
' correction reads needs-list records whose folios share one type into a dictionary. It then loads
' the live entries linked to those records and rewrites each code whose suffix differs from that
' type. The data fix runs before the index step.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data


Friend Class Cont_2012378
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.378"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CheckRelNec_FolioErrado_2019(1, 2019)

        ' Index creation is skipped by name when the index already exists, and any exception is
        ' caught and dropped.
        Try
            Dim strIDX As String
            strIDX = "IF NOT EXISTS (SELECT name FROM sysindexes "
            strIDX += "WHERE name = 'idx_MLancPOC_FKEsc_AnoE_FKFCAse') "
            strIDX += "CREATE NONCLUSTERED INDEX [idx_MLancPOC_FKEsc_AnoE_FKFCAse] "
            strIDX += "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico],[FK_FolhaCofreSASE]) "
            ' FK_FolhaCofreSASE is a key column, so it is absent from INCLUDE; SQL Server rejects
            ' a column listed both as key and as included.
            strIDX += "INCLUDE ([FK_Encargo],[DataLancamento],[CodigoTipoLancamento],[NumeroLancamento],[DescricaoLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[CreatedOn],[CreatedBy],[ModifiedOn],[ModifiedBy],[AnulacaoDePK_LancamentoPOC],[FK_FolhaCofre],[AlteracaoManual],[FK_ReqFundosMaterial],[FK_ReqFundosPessoal],[FK_GuiaMaterial],[FK_GuiaPessoal],[FK_FolhaVencimentos],[FK_OrcamentoReceitaValor],[FK_OrcamentoDespesaValor],[FK_RelacaoNecessidade],[FK_POCEAmortizacoes],[FK_POCECargaHorVenc],[FK_RelacaoNecessidadeSASE],[FK_EncargoSASE],[FK_ReceitaNaoCobrada],[FK_BalancoValorSASE],[Fk_SaldosIniciais],[Fk_BalancoExistencias],[Fk_AquisicaoBens],[Fk_AbateBens],[AnoEncerrAnalitica],[TipoEncerrAbertura]) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strIDX, SQL.EmptyParam)
        Catch ex As Exception
            Dim esg = ""
        End Try


    End Sub

    Private Sub CheckRelNec_FolioErrado_2019(IdEscola As Integer, AnoEconomico As Integer)

        ' Groups value rows per needs-list record for the given school and year. HAVING keeps only
        ' records whose folios all share one TipoFolio, so MAX returns that single type.
        Dim strQ As String = "SELECT M_RelacaoNecessidadesValores.FK_RelacaoNecessidades,max(D_Folio.TipoFolio) AS Tipo "
        strQ += "FROM M_RelacaoNecessidades INNER JOIN "
        strQ += "M_RelacaoNecessidadesValores ON M_RelacaoNecessidades.PK_RelacaoNecessidades = M_RelacaoNecessidadesValores.FK_RelacaoNecessidades INNER JOIN "
        strQ += "D_Folio ON M_RelacaoNecessidadesValores.FK_Folio = D_Folio.PK_Folio "
        strQ += "WHERE (M_RelacaoNecessidades.FK_Escola = " & IdEscola & ") AND (M_RelacaoNecessidades.AnoEconomico = " & AnoEconomico & ") "
        strQ += "GROUP BY  M_RelacaoNecessidadesValores.FK_RelacaoNecessidades "
        strQ += "HAVING (COUNT(DISTINCT D_Folio.TipoFolio) = 1)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ, SQL.EmptyParam)
        ' Stops when nothing qualifies, which also keeps an empty key list from reaching BuildIN
        ' below.
        If dt.Rows.Count = 0 Then Exit Sub
        ' GROUP BY yields one row per record, so the keys are unique; each key maps to its folio
        ' type.
        Dim dicFolios As Dictionary(Of Integer, Integer) = dt.ToDictionary(Of Integer, Integer)("FK_RelacaoNecessidades", "Tipo")

        strQ = "select m_lancamentopoc.PK_LancamentoPOC, m_lancamentopoc.ContaPOC, m_lancamentopoc.FK_RelacaoNecessidade "
        ' The self-join finds any entry that annuls this one. Requiring both AnulacaoDePK columns
        ' to be null keeps only entries that are neither annulments nor annulled.
        strQ += "from m_lancamentopoc LEFT OUTER JOIN M_LancamentoPOC La "
        strQ += "ON La.AnulacaoDePK_LancamentoPOC = M_LancamentoPOC.PK_LancamentoPOC "
        strQ += "where (M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL) AND (La.AnulacaoDePK_LancamentoPOC IS NULL) "
        strQ += "and (m_lancamentopoc.FK_RelacaoNecessidade IN " & DAL.UtilService.BuildIN(dicFolios.Keys.Distinct.ToList, "") & ") and (m_lancamentopoc.anoeconomico = " & AnoEconomico & ") "
        Dim dtLanc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ, SQL.EmptyParam)

        For Each PK_RelNec As Integer In dicFolios.Keys
            ' Target suffix; for example, type 3 gives "_3".
            Dim ContaDest As String = "_" & dicFolios(PK_RelNec)
            ' Picks this record's entries from the already loaded table instead of querying again
            ' for each key.
            Dim drc = dtLanc.Select("FK_RelacaoNecessidade = " & PK_RelNec & "")
            For Each DrDados As DataRow In drc
                Dim PK_Lancamento As Integer = DrDados.Try("PK_LancamentoPOC", 0)
                Dim ContaPOC As String = DrDados.Try("ContaPOC", "")
                Dim folhaC As String = ""

                Dim ctsplit = Split(ContaPOC, "#")
                ' A code without '#' splits into a single part and is skipped.
                If UBound(ctsplit) = 0 Then Continue For

                ' The fourth field after '#' is the current suffix. For example, "62351#a_b_c_2"
                ' with ContaDest "_3" becomes "62351#a_b_c_3". With fewer than four fields, folhaC
                ' stays empty, the code is left unchanged, and only ModifiedOn and ModifiedBy
                ' change.
                Dim paramS = Split(ctsplit(1), "_")
                If UBound(paramS) >= 3 Then
                    folhaC = "_" & paramS(3)
                End If
                ' Codes that already end with the target suffix are left alone, so reruns write
                ' nothing for them.
                If Not ContaPOC.EndsWith(ContaDest) Then

                    Dim ContaPOC_new = ContaPOC
                    If folhaC <> "" Then
                        ' Ordinal search for the last occurrence of the old suffix. Only that
                        ' occurrence is replaced, and the text after it is kept.
                        Dim posFolha As Integer = ContaPOC.LastIndexOf(folhaC, StringComparison.Ordinal)
                        ContaPOC_new = ContaPOC.Substring(0, posFolha) & ContaDest & ContaPOC.Substring(posFolha + folhaC.Length)
                    End If
                    ' Single quotes in the new code are doubled so the SQL literal stays intact.
                    ' The row is picked by its primary key.
                    Dim strUp As String = "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(ContaPOC_new, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_Lancamento & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUp, SQL.EmptyParam)
                End If

            Next
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.378"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 22, 9, 24, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it delegates to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
