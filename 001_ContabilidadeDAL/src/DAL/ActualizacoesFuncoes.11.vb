' Shared data-correction routines that rewrite accounting records in place. Each builds SQL text
' with values escaped by EscapeToSql, reads with SQL.Q into a DataTable and writes with SQL.X,
' mostly against the Contabilidade connection. One path re-points cash-entry sheets from wrong
' budget rubrics to the correct one for a financing source. Another syncs economic classifications
' from the MapeadorPOC_Oficial mapping. The personnel path pairs each wrong-rubric budget value
' row with a correct one (inserting it if missing), rewrites the year's ledger postings, negates
' the old row's Fk_Orcamento and recomputes the new row's total; key signs matter throughout, via
' ABS, <0 and >0 filters.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core.Downloaders
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
Partial Public Class ActualizacoesFuncoes




    ''' <summary>
    ''' afeta apenas o ano economico corrente. utilizar quando a alteração de pk_rubricaOrcamental ultrapassa ff (fonte financiamento) ie diferente DotCor CredBal
    ''' </summary>
    Public Shared Sub CorrigePkRubricaOrcamentalFolheCofreEntrada(anoEconomico As Integer, ff As Integer, rubricaCorreta As String, lstRubErradas As List(Of String), utilizadorLog As String)

        Dim u As String = utilizadorLog.EscapeToSql
        ' Looks up the revenue item for the correct rubric in this year and financing-source
        ' number. A Nothing rubricaCorreta becomes an empty string. If nothing matches, the method
        ' changes nothing.
        Dim qry As String = $"SELECT pk_ReceitaEstado FROM d_receitasEstado re INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.fk_fontefinanciamento WHERE re.AnoEconomico={anoEconomico} AND re.rubrica='{If(rubricaCorreta, "").EscapeToSql}' AND numFonteFinanciamento={ff}"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        ' Only the first row is used, read with a fallback of 0; any further matches are ignored.
        Dim pk1 As Integer = dt.Rows(0).Try("pk_ReceitaEstado", 0)

        ' The budget rubric tied to that revenue item is pk2, the key every affected cash-entry
        ' row will end up pointing to.
        qry = $"SELECT PK_RubricaOrcamental FROM d_rubricasOrcamentais WHERE anoEconomico={anoEconomico} AND fk_receitaEstado={pk1}"
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim pk2 As Integer = dt.Rows(0).Try("PK_RubricaOrcamental", 0)

        ' Correct and wrong rubrics are merged and de-duplicated, e.g. correct "A" with wrong
        ' {"B","A"} gives {"A","B"}. lstRubErradas must not be Nothing, because AddRange throws on
        ' it.
        Dim lstRub As New List(Of String) From {rubricaCorreta}
        lstRub.AddRange(lstRubErradas)
        lstRub = lstRub.Distinct.ToList

        ' Unlike the first lookup, this one compares fk_fontefinanciamento and anoeconomico by
        ' absolute value, so rows stored with negated values also match.
        qry = $"SELECT pk_ReceitaEstado FROM d_receitasestado INNER JOIN d_fontefinanciamento ON pk_fontefinanciamento=ABS(fk_fontefinanciamento) WHERE rubrica IN {UtilService.BuildIN(lstRub)} AND ABS(d_receitasestado.anoeconomico)={anoEconomico} AND numfontefinanciamento={ff}"
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim lst1 As List(Of Integer) = dt.ColumnAsList(Of Integer)("pk_ReceitaEstado")
        ' Removing pk1 leaves only the wrong rubrics' revenue items; Remove drops just the first
        ' occurrence. If only the correct item was found, the method exits.
        lst1.Remove(pk1)

        If lst1.Count = 0 Then Exit Sub

        ' Selects only budget rubrics whose fk_receitaestado is negative, matched by absolute
        ' value. For example, with lst1 = {12}, a row holding -12 is picked and a row holding 12
        ' is not.
        qry = $"SELECT pk_rubricaOrcamental FROM d_rubricasorcamentais WHERE fk_receitaestado<0 AND abs(fk_receitaestado) IN {UtilService.BuildIN(lst1, "")} AND ABS(anoEconomico)={anoEconomico}"
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim lst2 As List(Of Integer) = dt.ColumnAsList(Of Integer)("pk_rubricaOrcamental")

        ' Only sheet rows with a positive fk_rubricaOrcamental are re-pointed. The UPDATE has no
        ' year condition of its own, so the year restriction comes only through lst2.
        qry = $"UPDATE M_FolhaCofreEntrada SET fk_rubricaOrcamental={pk2}, Modifiedon=GETDATE(), ModifiedBy='{u}' WHERE fk_rubricaOrcamental>0 AND fk_rubricaOrcamental IN {UtilService.BuildIN(lst2, "")}"
        SQL.X(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' For each mapped classification of the year, ensures the record, sets ClassifAA to 0 with its
    ''' description, then updates its bloco. The entry's AA counterpart, when present, goes through
    ''' the same steps with ClassifAA set to 1.
    ''' </summary>
    Public Shared Sub GravaClassificacoesEconomicasPorFicheiro(anoEconomico As Integer, utilizadorLog As String)
        Dim u As String = utilizadorLog.EscapeToSql
        Dim lst As List(Of MapeadorPOC_Oficial.LClassifPOCE) = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(anoEconomico)

        ' Positional template for FormatWith: {0} is the ClassifAA flag, {1} the description, {2}
        ' the user and {3}–{7} the five classification parts.
        Dim qry As String = "UPDATE D_ClassificacaoEconomica SET ClassifAA={0}, Descricao='{1}', ModifiedOn=GETDATE(), ModifiedBy='{2}' WHERE (Classif1 = '{3}') AND (Classif2 = '{4}') AND (Classif3 = '{5}') AND (Alinea = '{6}') AND (SubAlinea = '{7}')"

        For Each x In lst

            ' Entries with an empty _ClassificacaoSimples are skipped entirely, including their
            ' DadosClassifAA.
            If String.IsNullOrEmpty(x._ClassificacaoSimples) Then Continue For

            ' Built from the raw parts, not the escaped ones; e.g. "01", "02", "03" gives
            ' "01.02.03".
            Dim classificacaoSimples As String = x._Classif1 & "." & x._Classif2 & "." & x._Classif3
            Dim c1 As String = x._Classif1.EscapeToSql
            Dim c2 As String = x._Classif2.EscapeToSql
            Dim c3 As String = x._Classif3.EscapeToSql
            Dim a As String = x._ClassifAlinea.EscapeToSql
            Dim sa As String = x._ClassifSubAlinea.EscapeToSql
            Dim des As String = x._DescricaoClassificacao.EscapeToSql
            CriaNovoRegistoTabelaClassificacaoEconomica(c1, c2, c3, classificacaoSimples, des, a, sa, anoEconomico, u, x._Bloco)
            ' The WHERE clause matches only the five parts with no year condition, so every row
            ' sharing them gets this description and flag.
            Dim sql2 As String = qry.FormatWith(0, x._DescricaoClassificacao.EscapeToSql, u, c1, c2, c3, a, sa)
            SQL.X(SubsonicProviderHelpers.Contabilidade, sql2, SQL.EmptyParam)
            ' Receives the unescaped utilizadorLog, whereas the other calls here get u.
            UpdateBlocoTabelaClassificacaoEconomica(c1, c2, c3, classificacaoSimples, a, sa, anoEconomico, utilizadorLog, x._Bloco)

            ' Reuses the same variables for the counterpart, which is flagged ClassifAA=1.
            If Not x.DadosClassifAA Is Nothing AndAlso Not String.IsNullOrEmpty(x.DadosClassifAA._ClassificacaoSimples) Then
                With x.DadosClassifAA
                    classificacaoSimples = ._Classif1 & "." & ._Classif2 & "." & ._Classif3
                    c1 = ._Classif1.EscapeToSql
                    c2 = ._Classif2.EscapeToSql
                    c3 = ._Classif3.EscapeToSql
                    a = ._ClassifAlinea.EscapeToSql
                    sa = ._ClassifSubAlinea.EscapeToSql
                    des = ._DescricaoClassificacao.EscapeToSql
                    CriaNovoRegistoTabelaClassificacaoEconomica(c1, c2, c3, classificacaoSimples, des, a, sa, anoEconomico, u, ._Bloco)
                    sql2 = qry.FormatWith(1, des, u, c1, c2, c3, a, sa)
                    SQL.X(SubsonicProviderHelpers.Contabilidade, sql2, SQL.EmptyParam)
                    UpdateBlocoTabelaClassificacaoEconomica(c1, c2, c3, classificacaoSimples, a, sa, anoEconomico, utilizadorLog, ._Bloco)
                End With
            End If

        Next

    End Sub

    ''' <summary>
    ''' Collects the distinct (financing source, activity) pairs of personnel budgets that have
    ''' value rows with the wrong rubric. The inner joins drop pairs whose source or activity row is
    ''' missing. Each pair is then handed to the six-argument overload.
    ''' </summary>
    Public Shared Sub TrocaRubricaOrcamentoDespesaPessoal(anoEconomico As Integer, rubricaErrada As String, rubricaCorreta As String, utilizadorLog As String)
        Dim qry As String = "SELECT DISTINCT o.fk_fonteFinanciamento, o.fk_atividade FROM e_orcamento o INNER JOIN e_orcamentoValores v ON v.fk_orcamento=o.pk_orcamento INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=o.Fk_fonteFinanciamento INNER JOIN d_Atividade AT on AT.Pk_Atividade=o.FK_atividade WHERE o.anoEconomico = {0} AND o.pessoal=1 AND v.classificacaoEconomica='{1}'"
        qry = qry.FormatWith(anoEconomico, If(rubricaErrada, "").EscapeToSql)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows

            Dim fkFonteF As Integer = dr.Try("fk_fonteFinanciamento", 0)
            ' Pairs with a zero or missing key are skipped.
            If fkFonteF = 0 Then Continue For

            Dim fkatividade As Integer = dr.Try("fk_atividade", 0)
            If fkatividade = 0 Then Continue For

            TrocaRubricaOrcamentoDespesaPessoal(anoEconomico, fkFonteF, fkatividade, rubricaErrada, rubricaCorreta, utilizadorLog)

        Next

    End Sub

    ''' <summary>
    ''' Maps Pk_OrcamentoValor to Fk_Orcamento for the personnel value rows of one year, source,
    ''' activity and rubric. It returns an empty dictionary when any input is zero or empty, or when
    ''' nothing matches.
    ''' </summary>
    Public Shared Function GetDictPkorcamentoDespesaValorPessoal(anoEconomico As Integer, fkfonteF As Integer, fkAtividade As Integer, rubrica As String) As Dictionary(Of Integer, Integer)
        Dim ret As New Dictionary(Of Integer, Integer)
        If fkAtividade = 0 OrElse fkfonteF = 0 OrElse String.IsNullOrEmpty(rubrica) Then Return ret

        Dim qry As String = "SELECT v.Pk_OrcamentoValor, v.Fk_Orcamento FROM e_orcamento o INNER JOIN e_orcamentoValores v ON v.fk_orcamento=o.pk_orcamento INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=o.Fk_fonteFinanciamento INNER JOIN d_Atividade AT on AT.Pk_Atividade=o.FK_atividade WHERE o.anoEconomico = {0} And o.fk_fonteFinanciamento={1} AND o.fk_atividade={2} AND o.pessoal=1 AND v.classificacaoEconomica='{3}'"
        qry = qry.FormatWith(anoEconomico, fkfonteF, fkAtividade, rubrica.EscapeToSql)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)

        If dt.Rows.Count = 0 Then Return ret
        Dim key As Integer
        Dim val As Integer
        For Each dr As DataRow In dt.Rows
            key = dr.Try("Pk_OrcamentoValor", 0)
            val = dr.Try("Fk_Orcamento", 0)
            ' The indexer assignment overwrites a repeated key instead of throwing.
            ret(key) = val
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Moves personnel budget value rows from rubricaErrada to rubricaCorreta for one source and
    ''' activity. Nothing happens if any key is zero, either rubric is empty or the year's ledger
    ''' table does not exist.
    ''' </summary>
    Public Shared Sub TrocaRubricaOrcamentoDespesaPessoal(anoEconomico As Integer, fkFonteF As Integer, fkAtividade As Integer, rubricaErrada As String, rubricaCorreta As String, utilizadorLog As String)

        If fkAtividade = 0 OrElse fkFonteF = 0 OrElse String.IsNullOrEmpty(rubricaErrada) OrElse String.IsNullOrEmpty(rubricaCorreta) Then Exit Sub

        Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)

        If Not AtualizacaoHelper.VerificaExisteTabela(tab._NomeTabela) Then Exit Sub

        ' Both maps are loaded once. The correct map grows as rows are inserted, so a later wrong
        ' row under the same budget reuses the new row.
        Dim dctOrcRubCorreta As Dictionary(Of Integer, Integer) = GetDictPkorcamentoDespesaValorPessoal(anoEconomico, fkFonteF, fkAtividade, rubricaCorreta)

        Dim dctOrcRubErrada As Dictionary(Of Integer, Integer) = GetDictPkorcamentoDespesaValorPessoal(anoEconomico, fkFonteF, fkAtividade, rubricaErrada)

        Dim ffn As New D_FonteFinanciamento(fkFonteF)

        For Each pkOrcamentoValor In dctOrcRubErrada.Keys 'lista das rubricas erradas

            If pkOrcamentoValor = 0 Then Continue For

            Dim pkOrcamentoErrado As Integer = dctOrcRubErrada(pkOrcamentoValor)

            ' Pairs rows by budget header. Wrong {501→40} with correct {610→40} gives
            ' pkOrcamentoCorreto 610; with no match, a correct row is inserted under budget 40.
            Dim correta As IEnumerable(Of KeyValuePair(Of Integer, Integer)) = dctOrcRubCorreta.Where(Function(x) x.Value = pkOrcamentoErrado)

            Dim pkOrcamentoCorreto As Integer = 0
            If correta.Any Then
                pkOrcamentoCorreto = correta.First.Key
            Else
                pkOrcamentoCorreto = InsereRubricaOrcamentoDespesaPessoal(anoEconomico, fkFonteF, fkAtividade, rubricaCorreta, pkOrcamentoErrado, utilizadorLog)
                If pkOrcamentoCorreto > 0 AndAlso Not dctOrcRubCorreta.ContainsKey(pkOrcamentoCorreto) Then
                    dctOrcRubCorreta.Add(pkOrcamentoCorreto, pkOrcamentoErrado)
                End If
            End If

            ' When no correct row can be found or inserted, the wrong row is left untouched and is
            ' not negated.
            If pkOrcamentoCorreto = 0 Then Continue For

            ' Reads the ledger postings that point to the wrong value row.
            Dim qry As String = $"SELECT pk_lancamentopoc, descricaoLancamento, contapoc FROM {tab._NomeTabela} WHERE fk_orcamentoDespesaValor={pkOrcamentoValor}"

            Dim dt2 As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)

            If dt2.Rows.Count > 0 Then
                ' The new account is built once per value row from the correct rubric, the source
                ' number and the activity. The second BuildContaPoc result is then split on '#'.
                Dim subconta As String = MapeadorPOC_Oficial.BuildContaPoc(anoEconomico, MapeadorPOC_Oficial.GetContaPocOficial_SemPontos(anoEconomico, 0, rubricaCorreta, fkFonteF, fkAtividade, New List(Of String) From {"022", "021", "024"}), ffn.NumFonteFinanciamento)
                Dim ret As String = MapeadorPOC_Oficial.BuildContaPoc("022.", subconta, anoEconomico, 4)
                Dim r = ret.Split("#"c)
                ' These Continue For statements sit outside the inner loop, so they skip this
                ' whole value row. No postings are rewritten, the row is not negated and no total
                ' is recomputed.
                If r.Length < 2 Then Continue For
                If r(0) = "022." Then Continue For
                Dim nov_a As String = r(1)
                ' Drops the first four characters, e.g. "022.1.2" becomes "1.2".
                Dim novo_1 As String = r(0).Remove(0, 4)

                For Each dtr As DataRow In dt2.Rows

                    Dim pk_lancPoc As Integer = dtr.Try("pk_lancamentopoc", 0)
                    Dim cont As String = dtr.Try("contapoc", "")
                    ' Each posting keeps its own first segment, the text before the first dot and
                    ' before any '#', and gets the rest replaced. For example, "021.9.9#X" becomes
                    ' "021." & novo_1 & "#" & nov_a. Accounts without a dot are skipped.
                    Dim jj = cont.Split("#"c)
                    Dim pri1 As String = jj(0)
                    Dim fra_1() As String = pri1.Split("."c)
                    If fra_1.Count < 2 Then Continue For
                    Dim desc As String = dtr.Try("descricaoLancamento", "")
                    ' Plain case-sensitive substring replacement anywhere in the description.
                    Dim desc2 As String = desc.Replace(rubricaErrada, rubricaCorreta)
                    Dim novo As String = fra_1(0) & "." & novo_1 & "#" & nov_a
                    Dim sql2 As String = "UPDATE " & tab._NomeTabela & " SET descricaoLancamento='{0}', contapoc='{1}', fk_orcamentoDespesaValor={2}, modifiedon=GETDATE(), modifiedby='{3}' WHERE pk_lancamentopoc={4}"
                    sql2 = sql2.FormatWith(desc2.EscapeToSql, novo.EscapeToSql, pkOrcamentoCorreto, If(utilizadorLog, "").EscapeToSql, pk_lancPoc)
                    SQL.X(SubsonicProviderHelpers.Contabilidade, sql2, SQL.EmptyParam)

                Next
            End If

            ' Negating Fk_Orcamento detaches the old row from its budget so later lookups by join
            ' skip it. ABS keeps a repeated run from flipping it back to positive.
            Dim sql4 As String = "UPDATE e_orcamentoValores SET Fk_Orcamento=-ABS(Fk_Orcamento), modifiedon=GETDATE(), modifiedby='{0}' WHERE Pk_OrcamentoValor={1}"
            sql4 = sql4.FormatWith(If(utilizadorLog, "").EscapeToSql, pkOrcamentoValor)
            SQL.X(SubsonicProviderHelpers.Contabilidade, sql4, SQL.EmptyParam)

            ' The correct row's Valor is recomputed from the postings that now point to it.
            AtualizaTotalOrcamentamentadoDespesaPessoal(tab._NomeTabela, pkOrcamentoCorreto, utilizadorLog)

        Next

    End Sub

    ''' <summary>
    ''' Writes to Valor the sum of credit minus debit over the row's postings whose account starts
    ''' with "024", rounded to 2 places and made positive. Credit 100 and debit 30.5 give 69.5, and
    ''' so does a sum of -69.5.
    ''' </summary>
    Public Shared Sub AtualizaTotalOrcamentamentadoDespesaPessoal(tabelaLanc As String, pkOrcamentoValor As Integer, utilizadorLog As String)
        If pkOrcamentoValor = 0 Then Exit Sub
        Dim qry As String = "SELECT SUM(valorCredito-valorDebito) as total FROM " & tabelaLanc & " WHERE fk_orcamentoDespesaValor=" & pkOrcamentoValor & " AND LEFT(contapoc,3)='024' "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        ' An aggregate without GROUP BY returns one row, so this branch runs even when no posting
        ' matches.
        If dt.Rows.Count > 0 Then
            Dim total As Double = Math.Abs(UtilService.Arredonda(dt.Rows(0).Try("total", 0.0), 2))
            Dim sql2 As String = "UPDATE e_orcamentoValores SET Valor={0}, modifiedon=GETDATE(), modifiedby='{1}' WHERE Pk_OrcamentoValor={2}"
            ' Swaps a decimal comma for a dot so the literal stays valid SQL under such cultures:
            ' "69,5" becomes "69.5".
            Dim tot As String = total.ToString.Replace(",", ".")
            sql2 = sql2.FormatWith(tot, utilizadorLog.EscapeToSql, pkOrcamentoValor)
            SQL.X(SubsonicProviderHelpers.Contabilidade, sql2, SQL.EmptyParam)
        End If
    End Sub

    ''' <summary>
    ''' Returns the existing personnel value row for this budget and rubric if there is one.
    ''' Otherwise it inserts one from the rubric's designation and returns its key, or 0 when inputs
    ''' are zero or empty or the rubric is unknown.
    ''' </summary>
    Public Shared Function InsereRubricaOrcamentoDespesaPessoal(anoEconomico As Integer, fkFonteF As Integer, fkAtividade As Integer, rubrica As String, fkOrcamento As Integer, utilizadorLog As String) As Integer

        If fkAtividade = 0 OrElse fkFonteF = 0 OrElse fkOrcamento = 0 OrElse String.IsNullOrEmpty(rubrica) Then Return 0

        Dim qry As String = "SELECT v.Pk_OrcamentoValor, v.Fk_Orcamento, o.fk_fonteFinanciamento, o.fk_atividade FROM e_orcamento o INNER JOIN e_orcamentoValores v ON v.fk_orcamento=o.pk_orcamento INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=o.Fk_fonteFinanciamento INNER JOIN d_Atividade AT on AT.Pk_Atividade=o.FK_atividade WHERE o.anoEconomico = {0} And o.fk_fonteFinanciamento={1} AND o.fk_atividade={2} AND o.pessoal=1 AND v.classificacaoEconomica='{3}' AND v.Fk_Orcamento={4}"
        qry = qry.FormatWith(anoEconomico, fkFonteF, fkAtividade, rubrica.EscapeToSql, fkOrcamento)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count > 0 Then
            Return dt.Rows(0).Try("Pk_OrcamentoValor", 0)
        End If

        qry = "select pk_tabelaRubrica, designacao from tabelaRubricas where classificacaoEconomica='{0}'"
        qry = qry.FormatWith(rubrica.EscapeToSql)
        ' The rubric catalogue is read through the Pessoal connection, not Contabilidade.
        dt = SQL.Q(SubsonicProviderHelpers.Pessoal, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return 0

        Dim dr = dt.Rows(0)

        Dim pk As Integer = dr.Try("pk_tabelaRubrica", 0)
        If pk = 0 Then Return 0

        Dim des As String = dr.Try("designacao", "")

        qry = "INSERT INTO e_orcamentoValores (FK_Orcamento, bloco, fk_classificacaoEconomica, classificacaoEconomica, Descricao, Valor, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
               " VALUES ({0}, '{1}', {2}, '{3}', '{4}', {5}, GETDATE(), '{6}', GETDATE(), '{6}')"
        ' The new row gets bloco "P", Valor 0 and fk_classificacaoEconomica set to the negated
        ' catalogue key, e.g. 37 becomes -37; its Valor is filled in later by
        ' AtualizaTotalOrcamentamentadoDespesaPessoal.
        qry = qry.FormatWith(fkOrcamento, "P", -pk, rubrica.EscapeToSql, des.EscapeToSql, 0, If(utilizadorLog, "").EscapeToSql)
        SQL.X(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)

        ' The key is re-read with the same filter as the existence check. If several rows match,
        ' the first returned is used.
        Return GetPkorcamentoDespesaValorPessoal(anoEconomico, fkFonteF, fkAtividade, rubrica, fkOrcamento)

    End Function

    ''' <summary>
    ''' Returns the first matching personnel value row's key, or 0.
    ''' </summary>
    Public Shared Function GetPkorcamentoDespesaValorPessoal(anoEconomico As Integer, fkFonteF As Integer, fkAtividade As Integer, rubrica As String, fkOrcamento As Integer) As Integer

        If fkAtividade = 0 OrElse fkFonteF = 0 OrElse fkOrcamento = 0 OrElse String.IsNullOrEmpty(rubrica) Then Return 0

        Dim qry As String = "SELECT v.Pk_OrcamentoValor FROM e_orcamento o INNER JOIN e_orcamentoValores v ON v.fk_orcamento=o.pk_orcamento INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=o.Fk_fonteFinanciamento INNER JOIN d_Atividade AT on AT.Pk_Atividade=o.FK_atividade WHERE o.anoEconomico = {0} And o.fk_fonteFinanciamento={1} AND o.fk_atividade={2} AND o.pessoal=1 AND v.classificacaoEconomica='{3}' AND v.Fk_Orcamento={4}"
        qry = qry.FormatWith(anoEconomico, fkFonteF, fkAtividade, rubrica.EscapeToSql, fkOrcamento)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return 0

        Return dt.Rows(0).Try("Pk_OrcamentoValor", 0)

    End Function

    ''' <summary>
    ''' Returns every key matching the five parts across all years, or an empty list.
    ''' </summary>
    Public Shared Function GetlstPkClassificacaoEconomica(classif1 As String, classif2 As String, classif3 As String, alinea As String, subAlinea As String) As List(Of Integer)

        Dim qry As String = "SELECT pk_classificacaoEconomica FROM d_classificacaoEconomica WHERE classif1='{0}' AND classif2='{1}' AND classif3='{2}' AND alinea='{3}' AND subAlinea='{4}'"
        qry = qry.FormatWith(classif1.EscapeToSql, classif2.EscapeToSql, classif3.EscapeToSql, alinea.EscapeToSql, subAlinea.EscapeToSql)

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return New List(Of Integer)

        Return dt.ColumnAsList(Of Integer)("pk_classificacaoEconomica")

    End Function

    ''' <summary>
    ''' Limited to classifications linked to this year with EmUso=1, and returns the highest key.
    ''' MAX always yields one row, so when nothing matches, the result comes as a NULL in that row
    ''' rather than as zero rows.
    ''' </summary>
    Public Shared Function GetPkClassificacaoEconomica(classif1 As String, classif2 As String, classif3 As String, alinea As String, subAlinea As String, anoEconomico As Integer) As Integer
        Dim qry As String = "SELECT MAX(pk_classificacaoEconomica) AS pk_classificacaoEconomica FROM d_classificacaoEconomica INNER JOIN D_ClassificacaoEcAnoEc ON FK_Classificacao_Economica=pk_classificacaoEconomica WHERE classif1='{0}' AND classif2='{1}' AND classif3='{2}' AND alinea='{3}' AND subAlinea='{4}' AND AnoEconomico={5} AND EmUso=1 "
        qry = qry.FormatWith(classif1.EscapeToSql, classif2.EscapeToSql, classif3.EscapeToSql, alinea.EscapeToSql, subAlinea.EscapeToSql, anoEconomico)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, qry, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("pk_classificacaoEconomica", 0)
    End Function



End Class
End Namespace
