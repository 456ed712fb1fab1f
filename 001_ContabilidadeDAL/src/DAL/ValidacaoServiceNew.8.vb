' Checks a school's accounting data for one economic year and returns lists of problems for
' display. Some checks read needs reports (relações de necessidades), their POC postings, encargos
' and orçamentos from the Contabilidade database and, when UsaAse is set, also the ASE database.
' Other checks inspect a list of DTOLancamentoContaPOC held in memory. Postings are read from the
' POC table that UtilsSNCService picks for the year, and annulled or annulling postings are left
' out before accounts are compared. Which three-digit account prefixes are required depends on
' whether the year is up to 2017 or later.
Imports ContabilidadeDAL.ContabDAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Data.SqlClient
Imports i9.Core
Imports ContabilidadeDAL.DALDTOs.ValidadorDados
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal.DALPROF
Imports InovarProfissionalDAL.DALPROF
Imports InovarProfissionalDAL

Namespace DAL
Partial Public Class ValidacaoServiceNew

    ''' <summary>
    ''' Returns at most one problem per needs report that has postings. The first loop covers the
    ''' Contabilidade reports and the second covers the ASE reports. Reports with no matching RELNEC
    ''' postings are skipped and never reported.
    ''' </summary>
    Public Function Check_RelacoesNecComLancamentosPOCInvalidos(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim res As New List(Of DTOValidadorDadosGerais)

        Dim SqlSel As String = "SELECT " & DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
        SqlSel += "FROM " & DALContab.Tables.M_RelacaoNecessidades & " "
        SqlSel += "WHERE (" & DALContab.M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
        ' Leaves out reports linked to an ASE report. ASE reports are matched in the second loop
        ' through FK_RelacaoNecessidadeSASE instead.
        SqlSel += "AND (ISNULL(" & DALContab.M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ", 0) = 0) "
        Dim RelNec As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlSel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))

        ' Stays an empty table when UsaAse is false, so the ASE loop does nothing.
        Dim RelNecSASE As New DataTable
        If UsaAse Then
            SqlSel = "SELECT " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
            SqlSel += "FROM " & InovarDal.DALSASE.Tables.RelacaoNecessidade & " "
            SqlSel += "WHERE (" & InovarDal.DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & InovarDal.DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IdEscola) "
            RelNecSASE = SQL.Q(SubsonicProviderHelpers.InovarAse, SqlSel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))
        End If

        ' The postings table and its column prefix depend on the year, so every posting query
        ' below is built from tmlLanc.
        Dim tmlLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        'Verificar se tenho todos os lancamentos POC lancados para as rel Nec

        SqlSel = "select " & tmlLanc._NomeTabelaPCampos & "PK_LancamentoPOC, " & tmlLanc._NomeTabelaPCampos & "FK_RelacaoNecessidade, " & tmlLanc._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE, LEFT(" & tmlLanc._NomeTabelaPCampos & "ContaPOC,3) AS ContaPOC_3 "
        SqlSel += "from " & tmlLanc._NomeTabela & " "
        ' Only RELNEC postings tied to either kind of report are read. The query also drops rows
        ' that are themselves annulments of another posting. ContaPOC is cut to its first three
        ' characters for the prefix checks.
        SqlSel += "where (" & tmlLanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tmlLanc._NomeTabelaPCampos & "CodigoTipoLancamento = 'RELNEC') and ((" & tmlLanc._NomeTabelaPCampos & "FK_RelacaoNecessidade >0) or (" & tmlLanc._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE>0)) "
        SqlSel += "and (" & tmlLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

        Dim LancPoc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlSel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' Prunes LancPoc through the shared helper for RELNEC annulments before any matching. Both
        ' loops then read the table as the helper leaves it.
        Call UtilsSNCService.RemovePksAnulacoesFromDataTable(LancPoc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RELNEC", "")

        ' A scratch table that is reused for every report. Its column names match the posting
        ' query, so CopyToDataTable can map the selected rows into it.
        Dim dtLinhasDaRelacao As New DataTable
        dtLinhasDaRelacao.Columns.Add("PK_LancamentoPOC", GetType(Integer))
        dtLinhasDaRelacao.Columns.Add("FK_RelacaoNecessidade", GetType(Integer))
        dtLinhasDaRelacao.Columns.Add("FK_RelacaoNecessidadeSASE", GetType(Integer))
        dtLinhasDaRelacao.Columns.Add("ContaPOC_3", GetType(String))
        dtLinhasDaRelacao.AcceptChanges()

        For Each linha As DataRow In RelNec.Rows
            Dim Pk_RelacaoNec As Integer = DataRows.Try(linha, "PK_RelacaoNecessidades", 0)
            Dim Num_RelacaoNec As Integer = DataRows.Try(linha, "NumeroRelacao", 0)
            Dim strDesc As String = "Rel. Nº " & Num_RelacaoNec

            ' Pk_RelacaoNec is an Integer, so the filter string holds only digits.
            Dim ArrIns As DataRow() = LancPoc.Select("FK_RelacaoNecessidade = " & Pk_RelacaoNec & "")

            If ArrIns Is Nothing OrElse ArrIns.Count = 0 Then Continue For
            ' The table is cleared first so that rows from the previous report do not count toward
            ' this one.
            dtLinhasDaRelacao.Rows.Clear()
            ArrIns.CopyToDataTable(dtLinhasDaRelacao, LoadOption.OverwriteChanges)

            ' Up to 2017 a report must have both 023 and 026 and nothing else. For example,
            ' prefixes 023, 026 and 062 give "Contas Inválidas", and 023 alone gives "Sem Conta
            ' 026". The nested Else chain stops at the first failing rule.
            If Not AnoEconomico > 2017 Then

                Dim ArrC023 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '023'")
                If ArrC023.Length = 0 Then
                    res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "Contabilidade - Sem Conta 023"))
                Else
                    Dim ArrC026 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '026'")

                    If ArrC026.Length = 0 Then
                        res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "Contabilidade - Sem Conta 026"))
                    Else
                        Dim ArrOutrasContas As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 <> '023' AND ContaPOC_3 <> '026'")
                        If ArrOutrasContas.Length > 0 Then res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "Contabilidade - Contas Inválidas"))
                    End If

                End If

            Else

                ' From 2018 the same rule applies with 024 and 025 in place of 023 and 026.
                Dim ArrC024 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '024'")
                If ArrC024.Length = 0 Then
                    res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "Contabilidade - Sem Conta 024"))
                Else
                    Dim ArrC025 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '025'")
                    If ArrC025.Length = 0 Then
                        res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "Contabilidade - Sem Conta 025"))
                    Else
                        Dim ArrOutrasContas As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 <> '024' AND ContaPOC_3 <> '025'")
                        If ArrOutrasContas.Length > 0 Then res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "Contabilidade - Contas Inválidas"))
                    End If

                End If

            End If

        Next

        'SASE

        For Each linha As DataRow In RelNecSASE.Rows
            ' ASE reports use different column names (Pk_RelacaoNecessidade, Numero) than the
            ' Contabilidade ones. The messages are prefixed "SASE" instead of "Contabilidade".
            Dim Pk_RelacaoNec As Integer = DataRows.Try(linha, "Pk_RelacaoNecessidade", 0)
            Dim Num_RelacaoNec As Integer = DataRows.Try(linha, "Numero", 0)
            Dim strDesc As String = "Rel. Nº " & Num_RelacaoNec

            ' Matches on the ASE foreign key, so a posting counts for an ASE report only through
            ' FK_RelacaoNecessidadeSASE.
            Dim ArrIns As DataRow() = LancPoc.Select("FK_RelacaoNecessidadeSASE = " & Pk_RelacaoNec & "")

            If ArrIns Is Nothing OrElse ArrIns.Count = 0 Then Continue For
            dtLinhasDaRelacao.Rows.Clear()
            ArrIns.CopyToDataTable(dtLinhasDaRelacao, LoadOption.OverwriteChanges)

            If Not AnoEconomico > 2017 Then

                Dim ArrC023 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '023'")
                If ArrC023.Length = 0 Then
                    res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "SASE - Sem Conta 023"))
                Else
                    Dim ArrC026 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '026'")

                    If ArrC026.Length = 0 Then
                        res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "SASE - Sem Conta 026"))
                    Else
                        Dim ArrOutrasContas As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 <> '023' AND ContaPOC_3 <> '026'")
                        If ArrOutrasContas.Length > 0 Then res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "SASE - Contas Inválidas"))
                    End If

                End If

            Else

                Dim ArrC024 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '024'")
                If ArrC024.Length = 0 Then
                    res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "SASE - Sem Conta 024"))
                Else
                    Dim ArrC025 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '025'")
                    If ArrC025.Length = 0 Then
                        res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "SASE - Sem Conta 025"))
                    Else
                        Dim ArrOutrasContas As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 <> '024' AND ContaPOC_3 <> '025'")
                        If ArrOutrasContas.Length > 0 Then res.Add(New DTOValidadorDadosGerais(Pk_RelacaoNec, strDesc, "SASE - Contas Inválidas"))
                    End If

                End If
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Checks the postings of a single report held in memory, without reading the database. An
    ''' empty list returns no messages. Unlike the overload above, each of the three rules is tested
    ''' on its own, so up to three messages can come back.
    ''' </summary>
    Public Function Check_RelacoesNecComLancamentosPOCInvalidos(Ldto As List(Of DTOLancamentoContaPOC)) As List(Of String)
        Dim res As New List(Of String)

        If Ldto.Count = 0 Then Return res

        ' The year comes from the first posting's date, and that one year rule is applied to the
        ' whole list.
        Dim ano As Integer = Ldto.FirstOrDefault()._DataLancamento.Year
        Dim dtLinhasDaRelacao As New DataTable
        dtLinhasDaRelacao.Columns.Add("ContaPOC_3", GetType(String))
        dtLinhasDaRelacao.AcceptChanges()

        For Each linha As DTOLancamentoContaPOC In Ldto
            Dim PkLancPoc As Integer = linha._PKLancamentoConta
            ' Skips postings that annul another posting.
            If linha._AnulacaoDePK > 0 Then Continue For
            ' Skips postings that another entry in the list annuls. A PK of 0 marks a posting not
            ' yet saved, and nothing can annul it.
            If PkLancPoc <> 0 AndAlso Ldto.Exists(Function(x) x._AnulaPK = PkLancPoc) Then Continue For
            ' The column is named ContaPOC_3 but holds four characters after 2017. This lets 0251
            ' be told apart from other 025x accounts.
            If ano <= 2017 Then
                dtLinhasDaRelacao.Rows.Add(Left(linha._ContaPOC, 3))
            Else
                dtLinhasDaRelacao.Rows.Add(Left(linha._ContaPOC, 4))
            End If


        Next

        dtLinhasDaRelacao.AcceptChanges()

        If ano <= 2017 Then

            Dim ArrC023 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '023'")
            If ArrC023.Length = 0 Then
                res.Add("Sem Conta 023")
            End If

            Dim ArrC026 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '026'")
            If ArrC026.Length = 0 Then
                res.Add("Sem Conta 026")
            End If

            Dim ArrOutrasContas As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 <> '023' AND ContaPOC_3 <> '026'")
            If ArrOutrasContas.Length > 0 Then res.Add("Existem contas Inválidas")

        Else

            ' Any four-character prefix starting with 024 passes, for example 0241. Only the exact
            ' prefix 0251 passes as the 025 account, so 0252 counts as invalid.
            Dim ArrC024 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 like '024%'")
            If ArrC024.Length = 0 Then
                res.Add("Sem Conta 024")
            End If

            Dim ArrC025 As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 = '0251'")
            If ArrC025.Length = 0 Then
                res.Add("Sem Conta 0251")
            End If

            Dim ArrOutrasContas As DataRow() = dtLinhasDaRelacao.Select("ContaPOC_3 not like '024%' AND ContaPOC_3 <> '0251'")
            If ArrOutrasContas.Length > 0 Then res.Add("Existem contas Inválidas")

        End If

        Return res
    End Function

    ''' <summary>
    ''' Returns one message when a posting's economic classification differs from the report's
    ''' classification. Only RDFRELNEC postings that are not annulled are compared, and the first
    ''' mismatch ends the check.
    ''' </summary>
    Public Function Check_EncargoClassifEconDiferenteCabimento(Ano As Integer, FKEncargo As Integer, FKEncargoAse As Integer, FKClassif As Integer, ClassificacaoEconomica As String, Ldto As List(Of DTOLancamentoContaPOC)) As List(Of String)
        Dim res As New List(Of String)
        Dim LstAnulados As New List(Of Integer)
        Dim tmlLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        ' Annulments stored in the database are loaded only when an encargo key is given.
        ' FKEncargo takes priority over FKEncargoAse. When both are 0, LstAnulados stays empty.
        If FKEncargo <> 0 OrElse FKEncargoAse <> 0 Then
            Dim dt As New DataTable
            Dim SqlSel As String = "SELECT " & tmlLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
            SqlSel += "FROM " & tmlLanc._NomeTabela & " "
            SqlSel += "WHERE (ISNULL(" & tmlLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC,0) <> 0) "
            If FKEncargo <> 0 Then
                SqlSel += "AND (" & tmlLanc._NomeTabelaPCampos & "FK_Encargo = @FKEncargo) "
                dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlSel, SQL.Parameter(Of Integer)("FKEncargo", FKEncargo))
            Else
                SqlSel += "AND (" & tmlLanc._NomeTabelaPCampos & "FK_EncargoSASE = @FKEncargoAse) "
                dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlSel, SQL.Parameter(Of Integer)("FKEncargoAse", FKEncargoAse))
            End If

            If dt.Rows.Count > 0 Then
                ' Holds the PKs of postings that some saved posting annuls.
                LstAnulados = DataTables.Distinct(dt, "AnulacaoDePK_LancamentoPOC").ToList
            End If
        End If

        For Each linha As DTOLancamentoContaPOC In Ldto.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.RDFRELNEC.NomeReduzido)
            Dim PkLancPoc As Integer = linha._PKLancamentoConta
            If linha._AnulacaoDePK > 0 Then Continue For
            If PkLancPoc <> 0 AndAlso Ldto.Exists(Function(x) x._AnulaPK = PkLancPoc) Then Continue For
            ' Covers annulments that exist only in the database and not in Ldto.
            If PkLancPoc <> 0 AndAlso LstAnulados.Contains(PkLancPoc) Then Continue For

            Dim ClassifPOC_Num As String = ""

            ' The classification is the third "_" token of the text after the first "#". For
            ' example, "P#x_y_12345678" gives "12345678". Too few tokens leave it empty, and an
            ' empty value never equals a real classification.
            Dim SplitAnoNumConta As String() = Split(linha._ContaPOC, "#")
            If UBound(SplitAnoNumConta) >= 1 Then
                Dim SplitClass As String() = Split(SplitAnoNumConta(1), "_")
                If UBound(SplitClass) >= 2 Then
                    ClassifPOC_Num = SplitClass(2)
                End If
            End If

            Dim Classif_RelNec As String = ClassificacaoEconomica
            ' Eight-character codes are padded with "0" to nine characters so both sides compare
            ' at the same length. In the example above, "12345678" becomes "123456780".
            If Len(Classif_RelNec) = 8 Then Classif_RelNec = Classif_RelNec & "0"
            If Len(ClassifPOC_Num) = 8 Then ClassifPOC_Num = ClassifPOC_Num & "0"
            If Left(Classif_RelNec, 9) <> Left(ClassifPOC_Num, 9) Then
                ' When the direct comparison fails, the classification record for FKClassif is
                ' loaded. Its concatenated Classificacao, Alinea and SubAlinea are compared with
                ' the padded posting value, and the message is added only if this second
                ' comparison also fails.
                Dim oClass As New D_ClassificacaoEconomica(FKClassif)
                If oClass.Classificacao & oClass.Alinea & oClass.SubAlinea <> ClassifPOC_Num Then
                    res.Add("Classificação económica diferente no lançamento POC")
                    ' One message is enough, so the loop stops at the first mismatch.
                    Exit For
                End If
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Lists the folios used by the year's encargos that have no non-personnel orçamento and are
    ''' not in the column-6 folio list. Each entry has 0 as its key and the folio description as its
    ''' text.
    ''' </summary>
    Public Function Check_FoliosSemOrcamento(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim FKFolios As List(Of Integer) = New List(Of Integer)
        Dim Invalidos As New List(Of DTOValidadorDadosGerais)

        Dim SqlSel As String = DALContab.DB.Select("DISTINCT " & DALContab.M_Encargo.Columns.FK_Folio) _
            .From(DALContab.M_Encargo.Schema) _
            .BuildSqlStatement()
        SqlSel &= "WHERE (" & DALContab.M_Encargo.Columns.AnoEconomico & "=@AnoEconomico) "
        SqlSel &= "AND (" & DALContab.M_Encargo.Columns.FK_Escola & "=@IdEscola) AND (" & DALContab.M_Encargo.Columns.FK_Folio & " > 0)  "

        Dim oDtEncargos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlSel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))

        ' Distinct removes repeats within the Contabilidade encargos. The ASE folios appended
        ' below can repeat these.
        If oDtEncargos.Rows.Count > 0 Then
            FKFolios = DataTables.Distinct(oDtEncargos, "FK_Folio").ToList
        End If

        If UsaAse Then
            SqlSel = InovarDal.DALSASE.DB.Select("DISTINCT " & InovarDal.DALSASE.Encargo.Fk_FolioColumn.QualifiedName) _
                     .From(InovarDal.DALSASE.Encargo.Schema) _
                     .BuildSqlStatement()
            SqlSel += "WHERE (" & InovarDal.DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & InovarDal.DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & InovarDal.DALSASE.Encargo.Columns.Fk_Folio & " > 0) "
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, SqlSel, SQL.Parameter(Of Integer)("IdEscola", IdEscola), SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            If dt.Rows.Count > 0 Then
                FKFolios.AddRange(DataTables.Distinct(dt, "FK_Folio").ToList)
            End If

        End If

        ' With no folios in use there is nothing to compare, so the orçamento and column-6 lookups
        ' are skipped.
        If FKFolios.Count = 0 Then Return Invalidos

        'FOLIOS com Orcamento do Ano
        SqlSel = "SELECT DISTINCT " & DALContab.E_Orcamento.Fk_FolioColumn.QualifiedName & " "
        SqlSel += "FROM " & DALContab.Tables.E_Orcamento & " "
        ' Only orçamentos whose Pessoal flag is null or 0 count as covering a folio.
        SqlSel += "WHERE (" & DALContab.E_Orcamento.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & DALContab.E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (ISNULL(" & DALContab.E_Orcamento.PessoalColumn.QualifiedName & ",0) = 0) "
        Dim oDt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlSel, SQL.Parameter(Of Integer)("IdEscola", IdEscola), SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        Dim FKFoliosC6 As List(Of Integer) = DataTables.Distinct(oDt, "Fk_Folio").ToList
        Dim oFolServ As New FolioService()
        Dim LstFolioC6 As List(Of DTOFolio) = oFolServ.GetFolioColuna6(IdEscola, AnoEconomico)

        ' Distinct here removes the repeats left after merging the Contabilidade and ASE folio
        ' lists, so each folio is reported at most once.
        For Each pkFolio In FKFolios.Distinct
            If LstFolioC6.Exists(Function(x) x.PK_Folio = pkFolio) Then Continue For
            'nao pode ter folio em C6, mas sem orcamento
            If FKFoliosC6.Contains(pkFolio) Then Continue For
            ' Folio keys with no stored record (IsNew) are ignored and not reported.
            Dim oFol As New D_Folio(pkFolio)
            If Not oFol.IsNew Then
                ' The folio's own year is appended in parentheses only when it differs from the
                ' year being checked, for example "Fólio Nº X (2016)".
                Invalidos.Add(New DTOValidadorDadosGerais(0, "Fólio Nº " & oFol.TipoFolio & If(oFol.AnoEconomico <> AnoEconomico, " (" & oFol.AnoEconomico & ")", ""), ""))
            End If
        Next

        Return Invalidos
    End Function

End Class
End Namespace
