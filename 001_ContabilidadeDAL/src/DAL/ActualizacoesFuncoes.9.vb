' Maintenance routines that repair classification data for one economic year. They repoint revenue
' guide lines from duplicated state-revenue rows to a single chosen row, rename or deactivate
' expense budget values, and move references from a wrong economic classification key to the
' correct one across requisitions, budget values, charges, needs, products, postings and
' balance-replacement guides. Each routine builds SQL text by formatting values into templates,
' escaping string arguments with EscapeToSql, and sends the statements one at a time.
' CorrigeClassificacoesEconomicasDePara is the central path: it resolves both keys, rewrites the
' referencing tables, then calls the grouping routines and CorrigeClassificacoesGuiasRepSaldos,
' and marks the wrong key as unused only at the end.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.SQL
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper
Imports TribunalContasModels

Imports AccountingServices.BE
Imports i9ServicesBE
Imports i9Services

Imports System.Web


Namespace DAL
Partial Public Class ActualizacoesFuncoes

    ''' <summary>
    ''' Works on each (fonte de financiamento number, rubrica) pair that appears on more than one
    ''' D_ReceitasEstado row of the year. For each pair it picks one surviving row, preferring one
    ''' used by the revenue budget, and repoints both kinds of guide lines to it; the duplicate rows
    ''' themselves are not deleted here. Example: fonte 311, rubrica 'R1' on rows 10 and 14, with
    ''' only 14 in the budget: guide lines on 10 move to 14.
    ''' </summary>
    Public Shared Sub ProcuraTrocaRubricaDuplicadasGuiasReceita(anoEconomico As Integer, utilizadorLog As String)
        ' Guide lines of both tables are loaded once for the year and later filtered in memory
        ' with DataTable.Select, so each table needs only one query however many duplicate pairs
        ' exist.
        Dim strSql = "SELECT DISTINCT re.Pk_ReceitaEstado,PK_GuiaReceitaDiscriminada,numFonteFinanciamento,rubrica FROM d_receitasEstado re " +
            "INNER JOIN G_GuiaReceitaDiscriminada ON Fk_ReceitaEstado=re.Pk_ReceitaEstado " +
            "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.Fk_fonteFinanciamento " +
            "WHERE re.anoEconomico = " & anoEconomico
        Dim dtGuiasReceita = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        strSql = "SELECT DISTINCT re.Pk_ReceitaEstado,PK_GuiaCompRecDesc,numFonteFinanciamento,rubrica FROM d_receitasEstado re " +
            "INNER JOIN G_GuiaCompRecDescriminada ON Fk_ReceitaEstado=re.Pk_ReceitaEstado " +
            "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.Fk_fonteFinanciamento " +
            "WHERE re.anoEconomico = " & anoEconomico
        Dim dtGuiasReceitaCampos = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        ' With no guide lines of either kind there is nothing to repoint, so the duplicate search
        ' is skipped entirely.
        If dtGuiasReceita.Rows.Count = 0 AndAlso dtGuiasReceitaCampos.Rows.Count = 0 Then Exit Sub

        strSql = "SELECT DISTINCT re.pk_receitaEstado from e_orcamentoReceita o " +
            "INNER JOIN e_orcamentoReceitaValores v ON v.fk_orcamentoReceita=o.pk_orcamentoReceita " +
            "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=o.Fk_fonteFinanciamento INNER JOIN d_receitasEstado re on re.pk_receitaEstado=v.fk_receitaEstado " +
            "WHERE o.anoEconomico=" & anoEconomico
        Dim dtReceitasEstadoOrcamento = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        ' Revenue-state keys that have budget values in the year; membership in this set decides
        ' which duplicate survives.
        Dim hsReceitasEstadoOrcamento As New HashSet(Of Integer)(dtReceitasEstadoOrcamento.ColumnAsList(Of Integer)("pk_receitaEstado"))

        ' HAVING COUNT(rubrica) > 1 keeps only pairs defined by two or more rows in the year.
        strSql = "SELECT numFonteFinanciamento, rubrica, COUNT(rubrica) AS n " +
            "FROM D_ReceitasEstado re " +
            "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.Fk_fonteFinanciamento " +
            "WHERE re.anoEconomico = " & anoEconomico &
            " GROUP BY numFonteFinanciamento, rubrica " +
            "HAVING COUNT(rubrica) > 1 "
        Dim dtDuplicados = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        For Each row As DataRow In dtDuplicados.Rows
            Dim numFonte As Integer = DataRows.Try(row, "numFonteFinanciamento", 0)
            Dim rubrica As String = DataRows.Try(row, "Rubrica", "")

            ' Reloads the keys of the rows behind this one pair, so this query runs once per
            ' duplicate group.
            strSql = "SELECT re.pk_receitaEstado from D_ReceitasEstado re " +
                "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.Fk_fonteFinanciamento " +
                "WHERE re.anoEconomico={0} and numFonteFinanciamento={1} and rubrica='{2}'"

            strSql = strSql.FormatWith(anoEconomico, numFonte, rubrica.EscapeToSql)
            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

            ' Fewer than two rows means the pair is no longer duplicated, so there is nothing to
            ' merge.
            If dt.Rows.Count = 0 OrElse dt.Rows.Count = 1 Then
                Continue For
            End If

            Dim lstPks = dt.ColumnAsList(Of Integer)("pk_receitaEstado")

            ' Picks the first key, in the order returned, that is in the budget set; the loop
            ' stops as soon as one is found. If none is in the set, the first key of the list is
            ' used instead.
            Dim pkCorreto As Integer = 0
            For Each pk In lstPks
                If pkCorreto > 0 Then
                    Exit For
                End If

                If hsReceitasEstadoOrcamento.Contains(pk) Then
                    pkCorreto = pk
                End If
            Next

            If pkCorreto = 0 Then
                pkCorreto = lstPks.First()
            End If

            ' Reached only when the first key itself was read as 0.
            If pkCorreto = 0 Then
                Continue For
            End If

            ' Returns the guide lines whose revenue-state row belongs to this pair, whichever of
            ' the duplicate keys they point at.
            Dim dtReceitasEstadoGuias = dtGuiasReceita.Select("NumFonteFinanciamento = " & numFonte & " AND Rubrica = '" & rubrica & "'")
            If dtReceitasEstadoGuias IsNot Nothing AndAlso dtReceitasEstadoGuias.Count() > 0 Then
                For Each row2 In dtReceitasEstadoGuias
                    Dim pkReceitaEstado = DataRows.Try(row2, "Pk_ReceitaEstado", 0)
                    Dim pkGuiaReceitaDiscriminada = DataRows.Try(row2, "PK_GuiaReceitaDiscriminada", 0)

                    ' Lines already on the surviving key are left untouched, so once every line
                    ' has been repointed, running the routine again issues no updates.
                    If pkReceitaEstado <> pkCorreto Then
                        strSql = "UPDATE G_GuiaReceitaDiscriminada SET Fk_ReceitaEstado={0}, modifiedon=GETDATE(), modifiedBy='{1}' WHERE PK_GuiaReceitaDiscriminada={2}"
                        strSql = strSql.FormatWith(pkCorreto, utilizadorLog.EscapeToSql(), pkGuiaReceitaDiscriminada)
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
                    End If
                Next
            End If

            ' Same repointing for the second guide-line table, which is keyed by
            ' PK_GuiaCompRecDesc.
            Dim dtReceitasEstadoGuiasCampos = dtGuiasReceitaCampos.Select("NumFonteFinanciamento = " & numFonte & " AND Rubrica = '" & rubrica & "'")
            If dtReceitasEstadoGuiasCampos IsNot Nothing AndAlso dtReceitasEstadoGuiasCampos.Count() > 0 Then
                For Each row2 In dtReceitasEstadoGuiasCampos

                    Dim pkReceitaEstado = DataRows.Try(row2, "Pk_ReceitaEstado", 0)
                    Dim pkGuiaCompRecDesc = DataRows.Try(row2, "PK_GuiaCompRecDesc", 0)

                    If pkReceitaEstado <> pkCorreto Then
                        strSql = "UPDATE G_GuiaCompRecDescriminada SET Fk_ReceitaEstado={0}, modifiedon=GETDATE(), modifiedBy='{1}' WHERE PK_GuiaCompRecDesc={2}"
                        strSql = strSql.FormatWith(pkCorreto, utilizadorLog.EscapeToSql(), pkGuiaCompRecDesc)
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
                    End If

                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the description of each expense budget value of the year whose classification text
    ''' matches. The alinea and subalinea are matched on the joined d_ClassificacaoEconomica row.
    ''' </summary>
    Public Shared Sub MudaNomeClassificacaoOrcamentoDespesa(anoEconomico As Integer, classificacaoOrcamento As String, alinea As String, subAlinea As String, nomeClassificacaoCorreto As String, utilizadorLog As String)


        Dim strSql = "UPDATE E_OrcamentoValores SET E_OrcamentoValores.Descricao='{0}', "
        strSql += "ModifiedOn=GETDATE(), ModifiedBy='{1}' FROM E_OrcamentoValores v "
        strSql += "INNER JOIN E_Orcamento orc ON orc.pk_orcamento=fk_orcamento "
        strSql += "INNER JOIN d_ClassificacaoEconomica cl ON cl.pk_classificacaoEconomica=v.fk_classificacaoEconomica "
        strSql += "WHERE orc.anoEconomico = {2} "
        strSql += "AND v.classificacaoEconomica = '{3}' "
        strSql += "AND cl.alinea='{4}' "
        strSql += "AND cl.subAlinea='{5}' "
        ' Placeholder {0} appears twice, so the same escaped name both sets the value and excludes
        ' rows that already hold it. The IS NULL branch is needed because a NULL description never
        ' satisfies <>.
        strSql += "AND (v.descricao IS NULL OR v.descricao <> '{0}')"

        strSql = strSql.FormatWith(nomeClassificacaoCorreto.EscapeToSql(), utilizadorLog.EscapeToSql(), anoEconomico, classificacaoOrcamento.EscapeToSql(), alinea.EscapeToSql(), subAlinea.EscapeToSql())
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

    End Sub

    ''' <summary>
    ''' Deactivates matching expense budget values of the year by making their fk_orcamento
    ''' negative, but only values that no posting references. Nothing happens when the year's
    ''' postings table is missing or when no value matches.
    ''' </summary>
    Public Shared Sub DesativaClassificacaoOrcamDespesa(anoEconomico As Integer, classificacaoOrcamento As String, alinea As String, subAlinea As String, utilizadorLog As String)

        ' The postings table name depends on the year. Its existence is checked first because the
        ' later query joins that table by name.
        Dim tblLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        If Not AtualizacaoHelper.VerificaExisteTabela(tblLancPoc._NomeTabela) Then Exit Sub


        Dim strSql = "SELECT v.pk_orcamentoValor FROM E_OrcamentoValores v "
        strSql += "INNER JOIN E_Orcamento orc ON orc.pk_orcamento=fk_orcamento "
        strSql += "INNER JOIN d_ClassificacaoEconomica cl ON cl.pk_classificacaoEconomica=v.fk_classificacaoEconomica "
        strSql += "WHERE orc.anoEconomico={0} AND v.classificacaoEconomica = '{1}' AND cl.alinea='{2}' AND cl.subAlinea='{3}'"

        strSql = strSql.FormatWith(anoEconomico, classificacaoOrcamento.EscapeToSql(), alinea.EscapeToSql(), subAlinea.EscapeToSql())

        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim lstPks = dt.ColumnAsList(Of Integer)("pk_orcamentoValor")

        ' Collects budget values that postings already reference. The fk_orcamento > 0 condition
        ' leaves out values that are already deactivated. The IN list is built by
        ' UtilService.BuildIN from the keys found above.
        strSql = "SELECT DISTINCT fk_orcamentoDespesaValor FROM " & tblLancPoc._NomeTabela & " INNER JOIN e_orcamentoValores ON pk_orcamentoValor=fk_orcamentoDespesaValor " +
            "WHERE fk_orcamentoDespesaValor > 0 AND fk_orcamento > 0 " +
            "AND fk_orcamentoDespesaValor IN " & UtilService.BuildIN(lstPks, "")

        Dim dt2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        Dim hs As New HashSet(Of Integer)(dt2.ColumnAsList(Of Integer)("fk_orcamentoDespesaValor"))

        For Each row As DataRow In dt.Rows
            Dim pkOrcamentoValor As Integer = DataRows.Try(row, "pk_orcamentoValor", 0)

            If pkOrcamentoValor = 0 Then
                Continue For
            End If

            ' Values referenced by any posting stay active, because those postings still depend on
            ' them.
            If hs.Contains(pkOrcamentoValor) Then
                Continue For
            End If

            ' Because of -ABS, a row that is processed twice stays negative instead of flipping
            ' back to positive.
            strSql = "UPDATE E_OrcamentoValores SET fk_orcamento=-ABS(fk_orcamento), modifiedon=GETDATE(), modifiedby='{0}' WHERE pk_orcamentoValor={1}"
            strSql = strSql.FormatWith(utilizadorLog.EscapeToSql(), pkOrcamentoValor)

            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        Next
    End Sub

    ''' <summary>
    ''' Returns the key of the first row that matches all five classification parts, or 0 when none
    ''' does. The callers in this class treat 0 as not found and stop.
    ''' </summary>
    Public Shared Function GetPkClassificacaoEconomica(classif1 As String, classif2 As String, classif3 As String, alinea As String, subAlinea As String) As Integer
        Dim strSql = "SELECT pk_classificacaoEconomica FROM d_classificacaoEconomica WHERE "
        strSql += "classif1='{0}' AND classif2='{1}' AND classif3='{2}' AND alinea='{3}' AND subAlinea='{4}'"

        strSql = strSql.FormatWith(classif1.EscapeToSql(), classif2.EscapeToSql(), classif3.EscapeToSql(), alinea.EscapeToSql(), subAlinea.EscapeToSql())

        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt.Rows.Count = 0 Then Return 0
        Return DataRows.Try(dt.Rows(0), "pk_classificacaoEconomica", 0)
    End Function

    ''' <summary>
    ''' Has two modes, chosen by comparing the concatenated codes. When the wrong and correct parts
    ''' are the same text, duplicate d_classificacaoEconomica keys for one classification are merged
    ''' onto a single key; otherwise references move from the wrong classification's key to the
    ''' correct one. When the tuple is given, posting accounts are rewritten row by row instead of
    ''' by the bulk REPLACE.
    ''' </summary>
    Public Shared Sub CorrigeClassificacoesEconomicasDePara(anoEconomico As Integer, classifErrada1 As String, classifErrada2 As String, classifErrada3 As String, alineaErrada As String, subAlineaErrada As String, classif1 As String, classif2 As String, classif3 As String, alinea As String, subAlinea As String, utilizadorLog As String, parteContaErrada_eContaCorreta As Tuple(Of String, String))

        Dim tblLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        Dim UtilizadorLog_ = utilizadorLog.EscapeToSql()
        ' Example: classif1 '02', classif2 '01', classif3 '02' give '02.01.02'. This dotted text
        ' is what gets written into budget values, charges and needs.
        Dim classifEconomicaCorreta = classif1 & "." & classif2 & "." & classif3
        Dim classifEconomicaErrada = classifErrada1 & "." & classifErrada2 & "." & classifErrada3

        Dim pkClassifEconomicaCorreta As Integer = 0
        Dim pkClassifEconomicaErrada As Integer = 0
        Dim strSql As String
        Dim lstPksCorretos As List(Of Integer)
        Dim lstPksCorrigir As List(Of Integer)
        Dim lstPks As List(Of Integer)
        Dim dtLancPoc As DataTable
        Dim contaPocCorreta, contaPocErrada As String

        ' Equal concatenations mean both sets of parts name the same classification, which may
        ' exist under several keys.
        If classif1 & "." & classif2 & "." & classif3 & alinea & subAlinea = classifErrada1 & "." & classifErrada2 & "." & classifErrada3 & alineaErrada & subAlineaErrada Then


            lstPksCorretos = GetlstPkClassificacaoEconomica(classif1, classif2, classif3, alinea, subAlinea)

            ' With at most one distinct key there is no duplicate to merge.
            lstPks = lstPksCorretos.Distinct().ToList()

            If lstPks.Count() <= 1 Then
                Exit Sub
            End If

            ' The correct key comes from the overload that also takes the year. Every other key in
            ' the list becomes a candidate to retire.
            pkClassifEconomicaCorreta = GetPkClassificacaoEconomica(classif1, classif2, classif3, alinea, subAlinea, anoEconomico)
            If pkClassifEconomicaCorreta = 0 Then Exit Sub


            lstPksCorrigir = lstPksCorretos.FindAll(Function(p) p <> pkClassifEconomicaCorreta)

            If lstPksCorrigir.Count() = 0 Then
                Exit Sub
            End If

            ' Only one wrong key is merged per call, so with three duplicate keys a second call is
            ' needed for the one left over.
            pkClassifEconomicaErrada = lstPksCorrigir.First
        Else
            pkClassifEconomicaCorreta = GetPkClassificacaoEconomica(classif1, classif2, classif3, alinea, subAlinea)
            If pkClassifEconomicaCorreta = 0 Then Exit Sub

            pkClassifEconomicaErrada = GetPkClassificacaoEconomica(classifErrada1, classifErrada2, classifErrada3, alineaErrada, subAlineaErrada)
        End If

        ' Both keys must be resolved before any update runs; an unknown wrong classification ends
        ' the routine with no changes made.
        If pkClassifEconomicaCorreta = 0 OrElse pkClassifEconomicaErrada = 0 Then Exit Sub

        ' This update and the ones that follow filter by the wrong key and, except for products,
        ' by the year; the > 0 guard excludes rows that have no classification.
        strSql = "UPDATE M_RequisicaoFundosRubricas SET M_RequisicaoFundosRubricas.Fk_ClEconomica={0}, M_RequisicaoFundosRubricas.ModifiedOn=GETDATE(), M_RequisicaoFundosRubricas.ModifiedBy='{1}' "
        strSql += "FROM M_RequisicaoFundosRubricas INNER JOIN M_RequisicaoFundos ON pk_requisicaoFundos=fk_requisicaoFundos "
        strSql += "WHERE anoEconomico = {2} And Fk_ClEconomica > 0 And Fk_ClEconomica = {3}"
        strSql = strSql.FormatWith(pkClassifEconomicaCorreta, UtilizadorLog_, anoEconomico, pkClassifEconomicaErrada)
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)


        strSql = "UPDATE E_OrcamentoValores SET E_OrcamentoValores.FK_ClassificacaoEconomica={0}, E_OrcamentoValores.ClassificacaoEconomica='{1}', E_OrcamentoValores.ModifiedON=GETDATE(), E_OrcamentoValores.ModifiedBy='{2}' "
        strSql += "FROM E_OrcamentoValores INNER JOIN e_orcamento ON pk_orcamento=fk_orcamento "
        strSql += "WHERE anoEconomico = {3} And FK_ClassificacaoEconomica > 0 And FK_ClassificacaoEconomica = {4}"
        strSql = strSql.FormatWith(pkClassifEconomicaCorreta, classifEconomicaCorreta.EscapeToSql(), UtilizadorLog_, anoEconomico, pkClassifEconomicaErrada)
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)


        strSql = "UPDATE M_Encargo SET FK_ClassificacaoEconomica={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE FK_ClassificacaoEconomica={2} AND AnoEconomico={3}"
        strSql = strSql.FormatWith(pkClassifEconomicaCorreta, UtilizadorLog_, pkClassifEconomicaErrada, anoEconomico)
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        strSql = "UPDATE M_RelacaoNecessidadesValores SET M_RelacaoNecessidadesValores.FK_ClassificacaoEconomica={0}, M_RelacaoNecessidadesValores.ModifiedOn=GETDATE(), M_RelacaoNecessidadesValores.ModifiedBy='{1}' "
        strSql += "FROM M_RelacaoNecessidadesValores INNER JOIN M_relacaoNecessidades ON Pk_relacaoNecessidades=Fk_relacaoNecessidades "
        strSql += "WHERE AnoEconomico = {2} AND FK_ClassificacaoEconomica > 0 AND FK_ClassificacaoEconomica = {3}"
        strSql = strSql.FormatWith(pkClassifEconomicaCorreta, UtilizadorLog_, anoEconomico, pkClassifEconomicaErrada)
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)


        ' These two tables are updated through the second connection. Any exception, including a
        ' missing table, is swallowed, and the remaining steps still run.
        Try
            strSql = "UPDATE M_Encargo SET FK_ClEconomica={0}, ClEconomica='{1}', ModifiedOn=GETDATE(), ModifiedBy='{2}' WHERE FK_ClEconomica={3} AND AnoEconomico={4}"
            strSql = strSql.FormatWith(pkClassifEconomicaCorreta, classifEconomicaCorreta.EscapeToSql(), UtilizadorLog_, pkClassifEconomicaErrada, anoEconomico)
            SQL.X(ConnString.SubsonicProviderHelpers.InovarAse, strSql)

            strSql = "UPDATE R_RelacaoNecessidades SET Fk_ClEconomica={0}, ClEconomica='{1}', ModifiedOn=GETDATE(), ModifiedBy='{2}' WHERE AnoEconomico={3} AND Fk_ClEconomica={4}"
            strSql = strSql.FormatWith(pkClassifEconomicaCorreta, classifEconomicaCorreta.EscapeToSql(), UtilizadorLog_, anoEconomico, pkClassifEconomicaErrada)
            SQL.X(ConnString.SubsonicProviderHelpers.InovarAse, strSql)

        Catch ex As Exception
            ' Nada, a tabela pode não existir
        End Try


        ' Product classifications carry no year, so product rows on the wrong key move regardless
        ' of anoEconomico.
        strSql = "UPDATE P_ProdutoClEc SET FK_Classificacao_Economica={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE FK_Classificacao_Economica>0 AND FK_Classificacao_Economica={2} "
        strSql = strSql.FormatWith(pkClassifEconomicaCorreta, UtilizadorLog_, pkClassifEconomicaErrada)
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        Dim contaCorretaEspaco, contaErradaEspaco As String

        ' Posting accounts embed the classification code, so they are rewritten only when the
        ' year's postings table exists.
        If AtualizacaoHelper.VerificaExisteTabela(tblLancPoc._NomeTabela) Then

            ' Example: '02.01.02' with alinea 'A' and subalinea '0' gives the account fragment
            ' '02.01.02A0'; Left(…, 8) keeps the eight-character dotted code. The space-padded
            ' forms match the code inside descriptions only as a separate word.
            contaPocCorreta = Left(classifEconomicaCorreta, 8) & alinea & subAlinea
            contaPocErrada = Left(classifEconomicaErrada, 8) & alineaErrada & subAlineaErrada
            contaCorretaEspaco = " " & classifEconomicaCorreta & " "
            contaErradaEspaco = " " & classifEconomicaErrada & " "

            If parteContaErrada_eContaCorreta IsNot Nothing Then
                Dim parteErrada As String = parteContaErrada_eContaCorreta.Item1
                Dim parteCorreta As String = parteContaErrada_eContaCorreta.Item2
                If Not String.IsNullOrEmpty(parteCorreta) AndAlso Not String.IsNullOrEmpty(parteErrada) Then
                    ' Reads candidate postings with the SQL REPLACE already applied. In LIKE the
                    ' underscore matches any single character, while REPLACE treats '_' literally,
                    ' so a matched account can come back unchanged. The filter keeps postings of
                    ' type FCPRDF and postings linked to a budget value, charge or needs record.
                    strSql = "SELECT pk_lancamentoPoc, replace(contapoc,'_{0}','_{1}') as contapoc , replace(descricaoLancamento,'{2}','{3}') as descricaoLancamento FROM {4} WHERE contapoc like '%#%_%_{0}%' AND (CodigoTipoLancamento='FCPRDF' OR Fk_OrcamentoDespesaValor>0 OR Fk_Encargo>0 OR Fk_EncargoSASE>0 OR FK_RelacaoNecessidade>0 OR FK_RelacaoNecessidadeSASE>0) "
                    strSql = strSql.FormatWith(contaPocErrada, contaPocCorreta, contaErradaEspaco, contaCorretaEspaco, tblLancPoc._NomeTabela)
                    dtLancPoc = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

                    For Each row As DataRow In dtLancPoc.Rows

                        Dim pkLancamentoPoc As Integer = DataRows.Try(row, "pk_lancamentoPoc", 0)
                        Dim contaPoc As String = DataRows.Try(row, "contapoc", "")
                        Dim descricaoLancamento As String = DataRows.Try(row, "descricaoLancamento", "")
                        ' The tuple's part replacement is applied in memory on top of the SQL
                        ' replacement. Each row is written back even when nothing changed.
                        Dim contaPocCorrigida = contaPoc.Replace(parteErrada, parteCorreta)

                        ' For one specific wrong account, the result is recomputed from contaPoc
                        ' with a second literal fragment replaced, so the parteErrada replacement
                        ' above is not kept in that case.
                        If contaPocErrada = "02.02.09F000" AndAlso contaPoc.Contains("0202096700") Then
                            contaPocCorrigida = contaPoc.Replace("0202096700", parteCorreta)
                        End If

                        strSql = "UPDATE " & tblLancPoc._NomeTabela & " SET ContaPoc='{0}', DescricaoLancamento='{1}', ModifiedOn=GETDATE(), ModifiedBy='{2}' WHERE pk_lancamentoPoc={3}"
                        strSql = strSql.FormatWith(contaPocCorrigida.EscapeToSql(), descricaoLancamento.EscapeToSql(), UtilizadorLog_, pkLancamentoPoc)
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
                    Next
                End If

            Else

                ' The bulk path runs only for a real change of classification; in merge mode the
                ' account text is identical on both sides, so REPLACE would change nothing.
                If classif1 & "." & classif2 & "." & classif3 & alinea & subAlinea <> classifErrada1 & "." & classifErrada2 & "." & classifErrada3 & alineaErrada & subAlineaErrada Then

                    strSql = "UPDATE " & tblLancPoc._NomeTabela & " SET ContaPoc=REPLACE(ContaPoc,'_{0}','_{1}'), DescricaoLancamento=REPLACE(DescricaoLancamento,'{2}','{3}'), ModifiedOn=GETDATE(), ModifiedBy='{4}' FROM {5} WHERE ContaPoc LIKE '%#%_%_{0}%' AND (CodigoTipoLancamento='FCPRDF' OR Fk_OrcamentoDespesaValor>0 OR Fk_Encargo>0 OR Fk_EncargoSASE>0 OR FK_RelacaoNecessidade>0 OR FK_RelacaoNecessidadeSASE>0)"
                    strSql = strSql.FormatWith(contaPocErrada, contaPocCorreta, contaErradaEspaco, contaCorretaEspaco, UtilizadorLog_, tblLancPoc._NomeTabela)
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

                End If

            End If

        End If


        ' Grouping runs only after all references have moved, and it receives just the correct
        ' key.
        AgrupaClassificacaoIguaisOrcamentoDespesa(anoEconomico, pkClassifEconomicaCorreta, utilizadorLog)

        AgrupaClassificacaoIguaisRequisicaoFundos(anoEconomico, pkClassifEconomicaCorreta, utilizadorLog)


        'Corrigir guias de reposição de saldos
        CorrigeClassificacoesGuiasRepSaldos(anoEconomico, classifErrada1, classifErrada2, classifErrada3, alineaErrada, subAlineaErrada, classif1, classif2, classif3, alinea, subAlinea, utilizadorLog)

        ' In merge mode, only the retired duplicate key is flagged EmUso = 0 for the year.
        ' Otherwise the wrong classification is passed by its parts to SetEmUsoClassifEconomica
        ' with False. This step comes last, after references have moved away from the key.
        If classif1 & "." & classif2 & "." & classif3 & alinea & subAlinea = classifErrada1 & "." & classifErrada2 & "." & classifErrada3 & alineaErrada & subAlineaErrada Then
            strSql = "UPDATE D_ClassificacaoEcAnoEc SET EmUso = 0, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLog_ & "' WHERE FK_Classificacao_Economica = " & pkClassifEconomicaErrada & " AND AnoEconomico=" & anoEconomico
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        Else
            SetEmUsoClassifEconomica(classifErrada1, classifErrada2, classifErrada3, alineaErrada, subAlineaErrada, anoEconomico, utilizadorLog, False)
        End If


    End Sub

    ''' <summary>
    ''' Narrow variant that moves only product classifications. If either classification is not
    ''' found, it returns without changes.
    ''' </summary>
    Public Shared Sub CorrigeClassificacoesEconomicasDeParaNosProdutos(anoEconomico As Integer, classifErrada1 As String, classifErrada2 As String, classifErrada3 As String, alineaErrada As String, subAlineaErrada As String, classif1 As String, classif2 As String, classif3 As String, alinea As String, subAlinea As String, utilizadorLog As String)
        Dim UtilizadorLog_ = utilizadorLog.EscapeToSql()
        Dim pkClassifEconomicaCorreta As Integer = GetPkClassificacaoEconomica(classif1, classif2, classif3, alinea, subAlinea)
        If pkClassifEconomicaCorreta = 0 Then Exit Sub
        Dim pkClassifEconomicaErrada As Integer = GetPkClassificacaoEconomica(classifErrada1, classifErrada2, classifErrada3, alineaErrada, subAlineaErrada)
        If pkClassifEconomicaErrada = 0 Then Exit Sub


        Dim strSql = "UPDATE P_ProdutoClEc SET FK_Classificacao_Economica={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE FK_Classificacao_Economica>0 AND FK_Classificacao_Economica={2} "
        strSql = strSql.FormatWith(pkClassifEconomicaCorreta, UtilizadorLog_, pkClassifEconomicaErrada)
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

    End Sub

    ''' <summary>
    ''' Repoints balance-replacement guide lines whose Rubrica text holds the wrong classification.
    ''' It applies only from the year threshold checked below onward; earlier years are left
    ''' untouched.
    ''' </summary>
    Public Shared Sub CorrigeClassificacoesGuiasRepSaldos(anoEconomico As Integer, classifErrada1 As String, classifErrada2 As String, classifErrada3 As String, alineaErrada As String, subAlineaErrada As String, classif1 As String, classif2 As String, classif3 As String, alinea As String, subAlinea As String, utilizadorLog As String)

        If anoEconomico < 2023 Then
            Exit Sub
        End If
        Dim UtilizadorLog_ = utilizadorLog.EscapeToSql()
        ' Tries the year-aware key lookup first and falls back to the year-independent lookup when
        ' that returns 0.
        Dim pkClassifEconomicaCorreta As Integer = GetPkClassificacaoEconomica(classif1, classif2, classif3, alinea, subAlinea, anoEconomico)
        If pkClassifEconomicaCorreta = 0 Then pkClassifEconomicaCorreta = GetPkClassificacaoEconomica(classif1, classif2, classif3, alinea, subAlinea)
        If pkClassifEconomicaCorreta = 0 Then Exit Sub

        ' Guide rubrics keep only the first two characters of classif3. Example: '02', '01',
        ' '021', 'A', '0' give '02.01.02A0'.
        Dim classifCab As String = classif1 & "." & classif2 & "." & Left(classif3, 2) & alinea & subAlinea
        Dim classifErradaCab As String = classifErrada1 & "." & classifErrada2 & "." & Left(classifErrada3, 2) & alineaErrada & subAlineaErrada

        Dim strSql = "UPDATE G_GuiaRepSaldosDiscriminada SET G_GuiaRepSaldosDiscriminada.Rubrica='{0}', G_GuiaRepSaldosDiscriminada.FK_ClassifEconomica={1}, G_GuiaRepSaldosDiscriminada.ModifiedOn=GETDATE(), G_GuiaRepSaldosDiscriminada.ModifiedBy='{2}' "
        strSql += "FROM G_GuiaRepSaldosDiscriminada INNER JOIN G_GuiaRepSaldos ON PK_GuiaRepSaldos=FK_GuiaRepSaldos "
        ' Only lines with FK_Escola 1 that are flagged RubricaMaterial change. The rubric text and
        ' the classification key are replaced together, so the two stay consistent.
        strSql += "WHERE FK_Escola=1 AND AnoEconomico={3} AND Rubrica='{4}' AND RubricaMaterial=1"
        strSql = strSql.FormatWith(classifCab.EscapeToSql(), pkClassifEconomicaCorreta, UtilizadorLog_, anoEconomico, classifErradaCab.EscapeToSql())
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

    End Sub

End Class

End Namespace
