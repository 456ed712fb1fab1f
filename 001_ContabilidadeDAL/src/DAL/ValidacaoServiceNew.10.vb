' Runs two checks over needs reports (RelacaoNecessidades) for one fiscal year and returns the
' failures as DTO lists. The first check reads budget-commitment rows that have no commitment
' number. It splits their report ids between the accounting database and the ASE database, then
' turns each id that has a line marked for commitment into one validation entry. The second check
' works on years before 2018. It groups the year's RELNEC POC postings by report, derives the
' expected 023 and 026 accounts from each report's classification, activity and funding source,
' and returns every posting of any report that lacks a matching pair. Both checks query through
' SQL.Q, building the SQL with the builders and then appending WHERE text.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports DBSASE = InovarDal.DALSASE.DB
Imports RelacaoNecessidade = InovarDal.DALSASE.RelacaoNecessidade
Imports RelacaoNecessidadesProduto = InovarDal.DALSASE.RelacaoNecessidadesProduto


Namespace DAL
Partial Public Class ValidacaoServiceNew

    ''' <summary>
    ''' Builds the list from two sources: first the accounting reports, then, when TemASE is set,
    ''' the ASE reports.
    ''' </summary>
    Public Function Check_RelacoesNecessCabimentadasSemNumCabimento(AnoEconomico As Integer, TemASE As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim lstValidacoes As New List(Of DTOValidadorDadosGerais)

        ' The builder emits only SELECT and FROM, and the WHERE clause is appended by hand, so
        ' every fragment ends with a space. ISNULL(...,0)=0 treats a null commitment number and a
        ' zero one alike.
        Dim strSql As String = DB.Select().From(M_CabimentosRelNecessidades.Schema).BuildSqlStatement
        strSql &= "WHERE ISNULL (" & M_CabimentosRelNecessidades.Columns.NumeroCabimento & ",0)=0 "
        strSql &= "AND " & M_CabimentosRelNecessidades.Columns.AnoEconomico & "=@AnoEconomico "
        Dim dtTmp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoEconomico", AnoEconomico))

        Dim lstRelNecsSemCabimento_LOC As New List(Of Integer)
        Dim lstRelNecsSemCabimento_ASE As New List(Of Integer)
        For Each dtRow As DataRow In dtTmp.Rows
            ' A row counts as local when its local FK is positive. The ASE FK is read only when
            ' the local FK is not positive, so a row carrying both FKs is checked only against the
            ' accounting database. Rows with neither FK are dropped.
            Dim idRelNecLoc As Integer = dtRow.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
            If idRelNecLoc > 0 Then
                lstRelNecsSemCabimento_LOC.Add(idRelNecLoc)
            Else
                Dim idRelNecASE As Integer = dtRow.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                If idRelNecASE > 0 Then
                    lstRelNecsSemCabimento_ASE.Add(idRelNecASE)
                End If
            End If
        Next

        'Validação_54 ---------- ---------- ---------- ---------- ---------- ---------- ---------- ---------- ---------- ----------
        Dim ServRelNecs As New RelacaoNecessidadesService
        ' This guard skips the query when there are no ids, so BuildIN never receives an empty
        ' list.
        If lstRelNecsSemCabimento_LOC.Count > 0 Then
            strSql = DB.Select(M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName, M_RelacaoNecessidades.DataRelacaoColumn.QualifiedName, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName).From(M_RelacaoNecessidades.Schema).InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).BuildSqlStatement()
            ' The integer ids are written directly into the IN list, which is why the query runs
            ' with SQL.EmptyParam.
            strSql &= "WHERE " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " IN " & UtilService.BuildIN(lstRelNecsSemCabimento_LOC, "") & " "
            strSql &= "AND " & M_RelacaoNecessidadesValores.CabimentacaoColumn.QualifiedName & "=1"
            dtTmp = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            For Each dtRow As DataRow In dtTmp.Rows
                Dim idRelNec As Integer = dtRow.Try(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
                Dim NumeroRelNec As Integer = dtRow.Try(M_RelacaoNecessidades.Columns.NumeroRelacao, 0)
                ' A missing date falls back to 1900-01-01 and prints as 01-01-1900.
                Dim dataRelacao As DateTime = dtRow.Try(Of DateTime)(M_RelacaoNecessidades.Columns.DataRelacao, New DateTime(1900, 1, 1))

                ' The join returns one row per value line with Cabimentacao=1, so a report with
                ' three such lines comes back three times. Removing its id after the first hit
                ' reports it once. Ids without any such line are never reported.
                If lstRelNecsSemCabimento_LOC.Contains(idRelNec) Then
                    Dim strInfoErro As String = "Rel.Nec. Nº{0}, Data: {1}".FormatWith(NumeroRelNec, dataRelacao.ToString("dd-MM-yyyy"))
                    lstValidacoes.Add(New DTOValidadorDadosGerais(idRelNec, strInfoErro, "RN da contabilidade sem nº de cabimento"))
                    lstRelNecsSemCabimento_LOC.RemoveAll(Function(x) x = idRelNec)
                End If
            Next
        End If

        ' VB's And evaluates both sides here. The ASE block runs only when TemASE is set and ASE
        ' ids were found.
        If TemASE And lstRelNecsSemCabimento_ASE.Count > 0 Then
            strSql = DBSASE.Select(RelacaoNecessidade.NumeroColumn.QualifiedName, RelacaoNecessidade.DataRelacaoColumn.QualifiedName, RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName).From(RelacaoNecessidade.Schema).InnerJoin(RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, RelacaoNecessidade.Pk_RelacaoNecessidadeColumn).BuildSqlStatement()
            strSql &= "WHERE " & RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " IN " & UtilService.BuildIN(lstRelNecsSemCabimento_ASE, "") & " "
            strSql &= "AND " & RelacaoNecessidadesProduto.CabimentoColumn.QualifiedName & "=1"
            ' Same pattern as the local block, but it runs against the InovarAse connection and
            ' joins product lines on their Cabimento flag.
            dtTmp = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)

            For Each dtRow As DataRow In dtTmp.Rows
                Dim idRelNec As Integer = dtRow.Try(RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, 0)
                Dim NumeroRelNec As Integer = dtRow.Try(RelacaoNecessidade.Columns.Numero, 0)
                Dim dataRelacao As DateTime = dtRow.Try(Of DateTime)(RelacaoNecessidade.Columns.DataRelacao, New DateTime(1900, 1, 1))

                If lstRelNecsSemCabimento_ASE.Contains(idRelNec) Then
                    Dim strInfoErro As String = "Rel.Nec. Nº{0}, Data: {1}".FormatWith(NumeroRelNec, dataRelacao.ToString("dd-MM-yyyy"))
                    lstValidacoes.Add(New DTOValidadorDadosGerais(idRelNec, strInfoErro, "RN do (ASE) sem nº de cabimento"))
                    lstRelNecsSemCabimento_ASE.RemoveAll(Function(x) x = idRelNec)
                End If
            Next
        End If

        'FIM Validação_54 ---------- ---------- ---------- ---------- ---------- ---------- ---------- ---------- ---------- ----------
        Return lstValidacoes
    End Function

    ''' <summary>
    ''' Returns the RELNEC postings of every report whose postings lack the expected account pairs.
    ''' Years from 2018 on are delegated to another service.
    ''' </summary>
    Public Function Check_RelacaoNecContasDiferenteLancamentosPOC(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean, _DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)

        ' For 2018 and later the SNC service does the whole check, and nothing below runs.
        If AnoEconomico >= 2018 Then
            Return New SNCValidacoesService().Check_RelacaoNecContasDiferenteLancamentos(IdEscola, AnoEconomico, UsaAse, _DcContas)

        End If

        ' The posting table is chosen by year. _NomeTabelaPCampos is the prefix written before
        ' each column name in the hand-built SQL.
        Dim tblLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim lstLancamentosRelNecContasDif As New List(Of DTOLancamentoContaPOC)

        Dim SvcContas As New ContasService

        Dim _Sql = "SELECT " & tblLancPoc._NomeTabela & ".* "
        _Sql &= "FROM " & tblLancPoc._NomeTabela & "  "
        ' Keeps only RELNEC postings of the year that are not themselves annulments of another
        ' posting.
        _Sql &= "WHERE (" & tblLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN ('" & OrigemLancamento.RELNEC.NomeReduzido & "')) AND (" & tblLancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        _Sql &= "AND (" & tblLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

        Dim tblLancamentosPoc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                                      _Sql, SQL.Parameter("AnoEconomico", AnoEconomico))

        ' The helper gets the table together with the year and the RELNEC code. Its return value
        ' is not used, so any pruning happens on tblLancamentosPoc itself.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(tblLancamentosPoc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RELNEC", "")


        ' Postings are grouped per report id, with one dictionary for local reports and one for
        ' ASE reports.
        Dim dcLancamentosPocPorRelNec As New Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))
        Dim dcLancamentosPocPorRelNecASE As New Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))

        For Each rowLancPoc As DataRow In tblLancamentosPoc.Rows
            Dim aLancamentoPoc As DTOLancamentoContaPOC = SvcContas.BuildDTOLancamentoPOC(_DcContas, rowLancPoc)
            ' The local FK takes precedence over the ASE FK, and postings with neither FK are
            ' ignored.
            If aLancamentoPoc._FKRelacaoNecessidades > 0 Then
                If Not dcLancamentosPocPorRelNec.ContainsKey(aLancamentoPoc._FKRelacaoNecessidades) Then dcLancamentosPocPorRelNec.Add(aLancamentoPoc._FKRelacaoNecessidades, New List(Of DTOLancamentoContaPOC))
                dcLancamentosPocPorRelNec(aLancamentoPoc._FKRelacaoNecessidades).Add(aLancamentoPoc)
            ElseIf aLancamentoPoc._FKRelacaoNecessidadesSASE > 0 Then
                If Not dcLancamentosPocPorRelNecASE.ContainsKey(aLancamentoPoc._FKRelacaoNecessidadesSASE) Then dcLancamentosPocPorRelNecASE.Add(aLancamentoPoc._FKRelacaoNecessidadesSASE, New List(Of DTOLancamentoContaPOC))
                dcLancamentosPocPorRelNecASE(aLancamentoPoc._FKRelacaoNecessidadesSASE).Add(aLancamentoPoc)
            End If

        Next

        ' The aliases FKClassif, Classif, FF and Atividade are read by name below. Because these
        ' are inner joins, a value line with no folio, funding source or activity is left out.
        _Sql = DB.Select(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName,
                         M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName,
                         M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif ",
                         D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif ",
                         D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS FF ",
                         D_Atividade.NumAtividadeColumn.QualifiedName & " AS Atividade",
                         M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName).From(M_RelacaoNecessidades.Schema).InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn).InnerJoin(D_Folio.PK_FolioColumn, M_RelacaoNecessidadesValores.FK_FolioColumn).InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).InnerJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).BuildSqlStatement()
        ' Keeps authorized local reports of the school and year that are not tied to an ASE
        ' report, limited to authorized value lines with a non-zero total.
        _Sql &= "WHERE " & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & "=@IdEscola AND " & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & M_RelacaoNecessidades.Columns.DataAutorizacao & " IS NOT Null "
        _Sql &= "AND ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ",0)=0 "
        _Sql &= "AND " & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & "=1 "
        _Sql &= "AND " & M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & "<>0 "
        _Sql &= "ORDER BY " & M_RelacaoNecessidades.Columns.NumeroRelacao & " ASC," & M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " ASC"

        Dim dtValoresRelNec As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                                         _Sql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        'Now do the same for the ASE relnecs
        Dim dtRelNecASES As New DataTable
        ' Without ASE, dtRelNecASES stays an empty table.
        If UsaAse Then
            _Sql = DBSASE.Select(RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName,
                                 RelacaoNecessidade.NumeroColumn.QualifiedName,
                                 RelacaoNecessidade.Fk_ClEconomicaColumn.QualifiedName & " AS FKClassif ",
                                 RelacaoNecessidade.ClEconomicaColumn.QualifiedName & " AS Classif",
                                 RelacaoNecessidade.FfColumn.QualifiedName,
                                 RelacaoNecessidade.AtividadeColumn.QualifiedName).From(RelacaoNecessidade.Schema).BuildSqlStatement()
            _Sql &= "WHERE (" & RelacaoNecessidade.Columns.Fk_Escola & " = @IdEscola) AND (" & RelacaoNecessidade.Columns.AnoEconomico & " = @AnoEconomico) AND (" & RelacaoNecessidade.Columns.DataAutorizacao & " IS NOT NULL ) "
            _Sql &= "ORDER BY " & RelacaoNecessidade.NumeroColumn.QualifiedName & " "

            dtRelNecASES = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse,
                                                         _Sql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        End If


        ' These are account prefixes placed in front of the mapped POC number to form the two
        ' accounts each report must post to.
        Dim ContaRubrica As String = "023"
        Dim ContaCaixaDespOrc As String = "026"

        ' This cache maps "classification id##activity##FF" to a POC number and is shared by the
        ' local loop and the ASE loop.
        Dim _DcContasPocMapeadas As New Dictionary(Of String, String)

        For Each itemRelNec As Integer In dcLancamentosPocPorRelNec.Keys
            Dim tmpLancamentosPoc = dcLancamentosPocPorRelNec(itemRelNec)
            ' DataTable.Select returns an empty array when no row matches, so a report with
            ' postings but no selected value lines skips the inner loop.
            Dim rowsRelNecValoresLancs As DataRow() = dtValoresRelNec.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " = " & itemRelNec & "")
            ' Despite the name, this flag becomes True as soon as one value line fails. True means
            ' every posting of the report is listed, and a report with no value lines stays False
            ' and is not listed.
            Dim _todasLancamentosExistem As Boolean = False
            If rowsRelNecValoresLancs Is Nothing Then Continue For

            For _idxValor As Integer = 0 To rowsRelNecValoresLancs.Length - 1

                Dim ClassificacaoDespesa As String = rowsRelNecValoresLancs(_idxValor).Try(Of String)("Classif", "")
                Dim FK_ClassificacaoEconomica As Integer = rowsRelNecValoresLancs(_idxValor).Try("FKClassif", 0)

                ' A value line without a classification fails the report at once.
                If FK_ClassificacaoEconomica = 0 Then
                    _todasLancamentosExistem = True
                    Exit For
                End If

                Dim FF As String = rowsRelNecValoresLancs(_idxValor).Try(Of String)("FF", "")
                Dim Atividade As String = rowsRelNecValoresLancs(_idxValor).Try(Of String)("Atividade", "")

                ' For example, classification 12, activity "1" and FF "311" give the key
                ' "12##1##311".
                Dim KeySemNrConta = FK_ClassificacaoEconomica & "##" & Atividade & "##" & FF
                Dim NrContaPoc = ""

                If Not _DcContasPocMapeadas.ContainsKey(KeySemNrConta) Then
                    ' The first occurrence of a key is mapped through the official POC table with
                    ' rubric 023 and cached. Later lines with the same key reuse the cached
                    ' number.
                    NrContaPoc = MapeadorPOC_Oficial.BuildContaPoc(
                            AnoEconomico, MapeadorPOC_Oficial.GetContaPocOficial(
                                AnoEconomico, FK_ClassificacaoEconomica, ClassificacaoDespesa,
                                FF, Atividade, New String() {ContaRubrica}.ToList()), FF)
                    _DcContasPocMapeadas.Add(KeySemNrConta, NrContaPoc)
                Else
                    NrContaPoc = _DcContasPocMapeadas(KeySemNrConta)
                End If


                ' The two expected accounts are built from the same POC number, one under prefix
                ' 023 and one under prefix 026.
                Dim CR023 = MapeadorPOC_Oficial.BuildContaPoc(ContaRubrica & ".", NrContaPoc, AnoEconomico, 4)
                Dim CR026 = MapeadorPOC_Oficial.BuildContaPoc(ContaCaixaDespOrc & ".", NrContaPoc, AnoEconomico, 4)

                ' The Then branch is empty, so only the Else acts. The report fails unless some
                ' posting pairs CR023 with 004.002.001, and Exit For stops at the first failing
                ' line.
                If tmpLancamentosPoc.Exists(Function(d) d._Conta00 = CR023 And d._Conta01 = "004.002.001") Then
                Else
                    _todasLancamentosExistem = True
                    Exit For
                End If
                ' The second required pair is CR026 with 002.007.001.
                If tmpLancamentosPoc.Exists(Function(d) d._Conta00 = CR026 And d._Conta01 = "002.007.001") Then
                Else
                    _todasLancamentosExistem = True
                    Exit For
                End If
            Next

            ' All postings of a failed report are added, not just the ones that do not match.
            If _todasLancamentosExistem Then
                lstLancamentosRelNecContasDif.AddRange(tmpLancamentosPoc)
            End If

        Next

        'ASE ASE ASE ASE 
        For Each itemRelNecASE As Integer In dcLancamentosPocPorRelNecASE.Keys
            ' Without ASE this exits on the first key, so ASE-linked postings are never reported.
            If Not UsaAse Then Exit For
            Dim tmpLancamentosPoc = dcLancamentosPocPorRelNecASE(itemRelNecASE)
            Dim rowsRelNecProdutosLancs As DataRow() = dtRelNecASES.Select(RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " = " & itemRelNecASE & "")
            ' Only the first matching row is used. If no ASE report row is found, its postings are
            ' not reported.
            If Not rowsRelNecProdutosLancs Is Nothing AndAlso rowsRelNecProdutosLancs.Count > 0 Then
                Dim classif As String = rowsRelNecProdutosLancs(0).Try(Of String)("Classif", "")
                ' Classification "04.08.02" is extended to "04.08.02C000" before mapping.
                If classif = "04.08.02" Then classif = classif & "C000"

                Dim FK_ClassificacaoEconomica As Integer = rowsRelNecProdutosLancs(0).Try("FKClassif", 0)

                ' As in the local loop, a missing classification reports every posting of the
                ' report.
                If FK_ClassificacaoEconomica = 0 Then
                    lstLancamentosRelNecContasDif.AddRange(tmpLancamentosPoc)
                    Continue For
                End If

                Dim FF As String = rowsRelNecProdutosLancs(0).Try(Of String)("FF", "")
                Dim Atividade As String = rowsRelNecProdutosLancs(0).Try(Of String)("Atividade", "")

                Dim KeySemNrConta = FK_ClassificacaoEconomica & "##" & Atividade & "##" & FF
                Dim NrContaPoc = ""

                If Not _DcContasPocMapeadas.ContainsKey(KeySemNrConta) Then
                    ' ASE mapping passes both prefixes, 023 and 026, to the official lookup, then
                    ' caches the result under the same key format.
                    Dim ContaPocOficial As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial(
                                   AnoEconomico, FK_ClassificacaoEconomica, classif,
                                   FF, Atividade, New String() {ContaRubrica, ContaCaixaDespOrc}.ToList())
                    NrContaPoc = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, ContaPocOficial, FF)
                    _DcContasPocMapeadas.Add(KeySemNrConta, NrContaPoc)
                Else
                    NrContaPoc = _DcContasPocMapeadas(KeySemNrConta)
                End If


                Dim CR023 = MapeadorPOC_Oficial.BuildContaPoc(ContaRubrica & ".", NrContaPoc, AnoEconomico, 4)
                Dim CR026 = MapeadorPOC_Oficial.BuildContaPoc(ContaCaixaDespOrc & ".", NrContaPoc, AnoEconomico, 4)

                ' Each failure adds the report's postings and moves to the next report with
                ' Continue For, so they are added at most once.
                If tmpLancamentosPoc.Exists(Function(d) d._Conta00 = CR023 And d._Conta01 = "004.002.001") Then
                Else
                    lstLancamentosRelNecContasDif.AddRange(tmpLancamentosPoc)
                    Continue For
                End If
                If tmpLancamentosPoc.Exists(Function(d) d._Conta00 = CR026 And d._Conta01 = "002.007.001") Then
                Else
                    lstLancamentosRelNecContasDif.AddRange(tmpLancamentosPoc)
                    Continue For
                End If
            End If
        Next

        ' Local failures come first, followed by ASE failures, each in dictionary key order.
        Return lstLancamentosRelNecContasDif

    End Function

End Class
End Namespace
