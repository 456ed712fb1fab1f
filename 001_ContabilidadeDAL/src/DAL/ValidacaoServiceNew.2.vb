' Two validation checks compare the budget-commitment postings of one fiscal year with the
' economic classification of the charges they reference, and return the postings that do not match
' as DTOLancamentoContaPOC objects. Each method first reads postings from the year's POC table
' with raw SQL and passes them through UtilsSNCService.RemovePksAnulacoesFromDataTable. It then
' loads the school's authorized charges from the main database and, when UsaAse is set, from the
' SASE database. Each posting is matched to its charge through FK_Encargo or FK_EncargoSASE, and a
' per-call dictionary caches derived codes so each classification key is resolved once.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports InovarDal
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class ValidacaoServiceNew


        ''' <summary>
        ''' Flags RDFRELNEC postings whose classification, read from the third "_" token after "#"
        ''' in ContaPOC, differs from the classification of the linked charge.
        ''' </summary>
        Public Function Check_EncargoClassifEconDiferenteCabimento(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean, ByVal _DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)

            Dim _ListaLancs As New List(Of DTOLancamentoContaPOC)
            ' The POC table name depends on the year, so _NomeTabela and _NomeTabelaPCampos supply
            ' both the table and the column prefix used in the WHERE clause below.
            Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim DALContas As New ContasService
            Dim strSql As String
            Dim drLancs As DataTable
            Dim ds As DataSet
            strSql = "SELECT " & TabLancPoc._NomeTabela & ".* "
            strSql &= "FROM " & TabLancPoc._NomeTabela & " "
            ' Only the year is a parameter; the posting type is a literal. Rows that are
            ' themselves annulments of another posting are excluded here.
            strSql &= "WHERE (" & TabLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFRELNEC') AND (" & TabLancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
            strSql &= "AND (" & TabLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

            drLancs = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoEconomico", AnoEconomico))
            ' The same type code is passed to the helper, so its filtering matches the query
            ' above.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(drLancs, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFRELNEC", "")

            ' Charges must be authorized for payment, not extra-budget, with a nonzero RDF number,
            ' a positive total and no SASE link. The aliases FKClassif and Classif are the names
            ' read from the rows later.
            ds = DB.Select(M_Encargo.PK_EncargoColumn.QualifiedName, M_Encargo.NumeroRDFColumn.QualifiedName, M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif ", D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif ").
                From(M_Encargo.Schema).
            InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn).
                    Where(M_Encargo.FK_EscolaColumn.QualifiedName).IsEqualTo(IdEscola).And(M_Encargo.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico).
                    And(M_Encargo.Columns.DataAutorizacaoPagam).IsNotNull.
                    And(M_Encargo.ExtraOrcamentalColumn.QualifiedName).IsEqualTo(0).
                    And(M_Encargo.NumeroRDFColumn.QualifiedName).IsNotEqualTo(0).
                    And(M_Encargo.ValorTotalComIvaColumn.QualifiedName).IsGreaterThan(0).
                    And(M_Encargo.FK_EncargoSASEColumn.QualifiedName).IsEqualTo(0).
                    OrderAsc(M_Encargo.Columns.NumeroRDF).
                    ExecuteDataSet

            ' When UsaAse is False this table stays empty with no columns. That is harmless
            ' because the SASE branch in the loop also requires UsaAse, so Select is never run on
            ' it.
            Dim dtEncsSASE As New DataTable
            If UsaAse Then
                ' SubSonic only builds the SELECT/FROM text; the WHERE and ORDER BY are appended
                ' by hand with named parameters. Here a NULL ExtraOrcamental counts as 0, unlike
                ' the main-database query.
                strSql = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Encargo.NumeroRDFColumn.QualifiedName, DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " AS FKClassif ", DALSASE.Encargo.ClEconomicaColumn.QualifiedName & " AS Classif").
                        From(DALSASE.Encargo.Schema).
                        BuildSqlStatement
                strSql &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & DALSASE.Encargo.Columns.DataAutorizacaoPagam & " IS NOT NULL ) AND (ISNULL(" & DALSASE.Encargo.Columns.ExtraOrcamental & ",0) = 0) "
                strSql &= "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " > 0) "
                strSql &= "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
                ' Runs on the GalmelioAse provider, which is a separate connection from the
                ' Contabilidade one used for postings.
                dtEncsSASE = SQL.Q(SubsonicProviderHelpers.GalmelioAse, strSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            End If

            ' Maps a classification FK to Classificacao & Alinea & SubAlinea, so each
            ' D_ClassificacaoEconomica record is loaded at most once per call. Both the main and
            ' SASE branches share this cache.
            Dim DictClassifs As New Dictionary(Of Integer, String)

            For Each drLanc As DataRow In drLancs.Rows 'LANCAMENTOS GESPOC

                ' Missing or null link columns default to 0, which sends the posting to neither
                ' branch and it is silently skipped.
                Dim _PkEnc As Integer = Data.DataRows.Try(drLanc, "FK_Encargo", 0)
                Dim _PkEncSase As Integer = Data.DataRows.Try(drLanc, "FK_EncargoSASE", 0)
                Dim Classif2Digitos As String = ""
                Dim _ContaPOC As String = Data.DataRows.Try(drLanc, "ContaPOC", "")
                ' For example, "X#A_B_02010201" splits into "X" and "A_B_02010201", then into "A",
                ' "B", "02010201", so Classif2Digitos becomes "02010201". With fewer tokens it
                ' stays "", and any non-empty charge classification then mismatches.
                Dim _ContaPOCSplit() As String = Split(_ContaPOC, "#")
                If UBound(_ContaPOCSplit) >= 1 Then
                    Dim _seqSplit() As String = Split(_ContaPOCSplit(1), "_")
                    If UBound(_seqSplit) >= 2 Then
                        Classif2Digitos = _seqSplit(2)
                    End If
                End If
                ' Main-database charges are used only when the posting has no SASE link, because
                ' those charges were fetched with FK_EncargoSASE = 0.
                If _PkEnc <> 0 And _PkEncSase = 0 Then
                    ' DataTable.Select returns an empty array when nothing matches, so a posting
                    ' whose charge failed the filters above is skipped. Only the first match is
                    ' used.
                    Dim drEncs() As DataRow = ds.Tables(0).Select("PK_Encargo = " & _PkEnc & "") 'Filtra encargo da query
                    If drEncs IsNot Nothing AndAlso drEncs.Count > 0 Then
                        Dim _Classif As String = Data.DataRows.Try(drEncs(0), "Classif", "")
                        ' Eight-character codes are padded to nine so the Left(…, 9) comparison
                        ' lines up, for example "02010201" becomes "020102010". Classif2Digitos is
                        ' padded in place, so the exact comparison further down also sees the
                        ' padded value.
                        If Len(_Classif) = 8 Then
                            _Classif &= "0"
                        End If
                        If Len(Classif2Digitos) = 8 Then
                            Classif2Digitos &= "0"
                        End If

                        ' This is a cheap first test on the joined Classif. Only on a mismatch is
                        ' the full Classificacao+Alinea+SubAlinea code fetched and compared
                        ' exactly. A charge with FKClassif 0 is flagged without that second test.
                        If Left(_Classif, 9) <> Left(Classif2Digitos, 9) Then
                            Dim _FkClassif As Integer = Data.DataRows.Try(drEncs(0), "FKClassif", 0)
                            If _FkClassif <> 0 Then
                                If Not DictClassifs.ContainsKey(_FkClassif) Then
                                    Dim oClass As New D_ClassificacaoEconomica(_FkClassif)
                                    DictClassifs.Add(_FkClassif, oClass.Classificacao & oClass.Alinea & oClass.SubAlinea)
                                End If
                                If DictClassifs(_FkClassif) <> Classif2Digitos Then
                                    _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                                End If
                            Else
                                _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                            End If

                        End If

                    End If
                ElseIf _PkEncSase <> 0 AndAlso UsaAse Then 'Encargos SASE, Encargos GESPOC existiam duas vezes nos dados do POC.
                    Dim drEncs() As DataRow = dtEncsSASE.Select("PK_Encargo = " & _PkEncSase & "") 'Filtra encargo da query
                    If drEncs IsNot Nothing AndAlso drEncs.Count > 0 Then
                        Dim _Classif As String = Data.DataRows.Try(drEncs(0), "Classif", "")
                        If Len(_Classif) = 8 Then
                            _Classif &= "0"
                        End If
                        If Len(Classif2Digitos) = 8 Then
                            Classif2Digitos &= "0"
                        End If

                        If Left(_Classif, 9) <> Left(Classif2Digitos, 9) Then
                            Dim _FkClassif As Integer = Data.DataRows.Try(drEncs(0), "FKClassif", 0)
                            If _FkClassif <> 0 Then
                                If Not DictClassifs.ContainsKey(_FkClassif) Then
                                    Dim oClass As New D_ClassificacaoEconomica(_FkClassif)
                                    DictClassifs.Add(_FkClassif, oClass.Classificacao & oClass.Alinea & oClass.SubAlinea)
                                End If
                                If DictClassifs(_FkClassif) <> Classif2Digitos Then
                                    _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                                End If
                            Else
                                _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                            End If
                        End If
                    End If
                End If
            Next

            ' Flagged postings keep the row order of drLancs.
            Return _ListaLancs
        End Function

        ''' <summary>
        ''' Flags RDFRELNEC and RDF postings whose 026 or 027 account prefix in ContaPOC differs
        ''' from the official account mapped from the charge's classification, activity and funding
        ''' source.
        ''' </summary>
        Public Function Check_EncargoCabimentoContaPocDiferenteClassif(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean, ByVal _DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)


            ' Years from 2018 onward are handled entirely by SNCValidacoesService; the code below
            ' serves earlier years only.
            If AnoEconomico >= 2018 Then
                Return New SNCValidacoesService().Check_EncargoCabimentoContaPocDiferenteClassif(IdEscola, AnoEconomico, UsaAse, _DcContas)
            End If

            Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim _ListaLancs As New List(Of DTOLancamentoContaPOC)
            Dim DALContas As New ContasService
            Dim strSql As String
            Dim drLancs As DataTable
            Dim ds As DataSet
            strSql = "SELECT " & TabLancPoc._NomeTabela & ".* "
            strSql &= "FROM " & TabLancPoc._NomeTabela & "  "
            ' The LIKE '%#%' filter keeps only postings whose ContaPOC has a "#" separator, so
            ' ContaPocSplit(0) is the account part before it.
            strSql &= "WHERE (" & TabLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN ('RDFRELNEC', 'RDF')) AND (" & TabLancPoc._NomeTabelaPCampos & "ContaPOC LIKE '%#%')  AND (" & TabLancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
            strSql &= "AND (" & TabLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

            drLancs = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoEconomico", AnoEconomico))
            ' The IN variant of the helper takes the code list as a literal SQL fragment matching
            ' the query's IN clause.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(drLancs, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('RDFRELNEC','RDF')", "")

            ' The extra joins through D_Folio fetch the funding-source and activity numbers needed
            ' for mapping. Because they are inner joins, charges lacking a folio, funding source
            ' or activity drop out and their postings are skipped.
            ds = DB.Select(M_Encargo.PK_EncargoColumn.QualifiedName, M_Encargo.NumeroRDFColumn.QualifiedName, M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif ", D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif ", D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName, D_Atividade.NumAtividadeColumn.QualifiedName).
                From(M_Encargo.Schema).
            InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn).
            InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).
            InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).
            InnerJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).
            Where(M_Encargo.FK_EscolaColumn.QualifiedName).IsEqualTo(IdEscola).And(M_Encargo.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico).
            And(M_Encargo.Columns.DataAutorizacaoPagam).IsNotNull.
            And(M_Encargo.ExtraOrcamentalColumn.QualifiedName).IsEqualTo(0).
            And(M_Encargo.NumeroRDFColumn.QualifiedName).IsNotEqualTo(0).
            And(M_Encargo.ValorTotalComIvaColumn.QualifiedName).IsGreaterThan(0).
            And(M_Encargo.FK_EncargoSASEColumn.QualifiedName).IsEqualTo(0).
            OrderAsc(M_Encargo.Columns.NumeroRDF).
                    ExecuteDataSet

            Dim dtEncsSASE As New DataTable
            If UsaAse Then
                ' SASE charges carry the funding source and activity directly as the FF and
                ' Atividade columns.
                strSql = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Encargo.NumeroRDFColumn.QualifiedName, DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " AS FKClassif ", DALSASE.Encargo.ClEconomicaColumn.QualifiedName & " AS Classif", DALSASE.Encargo.FfColumn.QualifiedName, DALSASE.Encargo.AtividadeColumn.QualifiedName).
                        From(DALSASE.Encargo.Schema).
                        BuildSqlStatement
                strSql &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & DALSASE.Encargo.Columns.DataAutorizacaoPagam & " IS NOT NULL ) AND (ISNULL(" & DALSASE.Encargo.Columns.ExtraOrcamental & ",0) = 0) "
                strSql &= "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " > 0) "
                strSql &= "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
                dtEncsSASE = SQL.Q(SubsonicProviderHelpers.GalmelioAse, strSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            End If

            ' The key is "FK##activity##source" because the mapped account depends on all three;
            ' the value is the account code as stored below.
            Dim DictClassifs As New Dictionary(Of String, String)

            For Each drLanc As DataRow In drLancs.Rows 'LANCAMENTOS GESPOC

                Dim _PkEnc As Integer = Data.DataRows.Try(drLanc, "FK_Encargo", 0)
                Dim _PkEncSase As Integer = Data.DataRows.Try(drLanc, "FK_EncargoSASE", 0)
                Dim ContaPocSplit() As String = Split(Data.DataRows.Try(drLanc, "ContaPOC", ""), "#")
                ' Dots are removed from the account part, for example "026.1.2#…" becomes "02612".
                Dim ClassifSplit As String = ContaPocSplit(0).Replace(".", "")
                Dim _codLanc As String = Data.DataRows.Try(drLanc, "CodigoTipoLancamento", "")
                ' RDF postings are checked only when ContaPOC starts with 026 or 027; RDFRELNEC
                ' postings always go on.
                If _codLanc = "RDF" AndAlso Not {"026", "027"}.Contains(Left(Data.DataRows.Try(drLanc, "ContaPOC", ""), 3)) Then Continue For
                If _PkEnc <> 0 And _PkEncSase = 0 Then
                    Dim drEncs() As DataRow = ds.Tables(0).Select("PK_Encargo = " & _PkEnc & "") 'Filtra encargo da query
                    If drEncs IsNot Nothing AndAlso drEncs.Count > 0 Then
                        Dim _Classif As String = Data.DataRows.Try(drEncs(0), "Classif", "")
                        Dim _FkClassif As Integer = Data.DataRows.Try(drEncs(0), "FKClassif", 0)
                        If _FkClassif <> 0 Then
                            Dim _ff As Integer = Data.DataRows.Try(drEncs(0), "NumFonteFinanciamento", 0)
                            Dim _atv As Integer = Data.DataRows.Try(drEncs(0), "NumAtividade", 0)
                            Dim SplitClassif As String = _FkClassif & "##" & _atv & "##" & _ff
                            If Not DictClassifs.ContainsKey(SplitClassif) Then
                                Dim codigoConta As String = ""
                                ' Before 2017 the mapper gets 0 and the classification text; from
                                ' 2017 it gets the classification FK and a list holding "026".
                                If AnoEconomico < 2017 Then
                                    codigoConta = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, 0, _Classif, _ff, _atv, Nothing)._CodigoConta
                                Else
                                    codigoConta = MapeadorPOC_Oficial.GetContaPocOficial_2017(AnoEconomico, _FkClassif, _ff, _atv, New List(Of String) From {"026"})._CodigoConta
                                End If

                                ' For 2017 the first three characters are dropped, keeping up to
                                ' 20. For example, "026.1.2" gives ".1.2", and the lines below
                                ' then rebuild "02612" and "02712" after removing dots. Earlier
                                ' years store the full code.
                                DictClassifs.Add(SplitClassif, If(AnoEconomico >= 2017, Mid(codigoConta, 4, 20), codigoConta))
                            End If
                            ' Expected codes for both families are built, and a posting is
                            ' compared only with the one matching its own prefix. Postings with
                            ' any other prefix are never flagged.
                            Dim DictClassifCabimento As String = Replace("026." & DictClassifs(SplitClassif), ".", "")
                            Dim DictClassifAto As String = Replace("027." & DictClassifs(SplitClassif), ".", "")
                            If ClassifSplit.StartsWith("026") AndAlso ClassifSplit <> DictClassifCabimento Then
                                _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                            ElseIf ClassifSplit.StartsWith("027") AndAlso ClassifSplit <> DictClassifAto Then
                                _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                            End If

                        End If
                    End If
                ElseIf _PkEncSase <> 0 AndAlso UsaAse Then 'Encargos SASE, Encargos GESPOC existiam duas vezes nos dados do POC.
                    Dim drEncs() As DataRow = dtEncsSASE.Select("PK_Encargo = " & _PkEncSase & "") 'Filtra encargo da query
                    If drEncs IsNot Nothing AndAlso drEncs.Count > 0 Then
                        Dim _Classif As String = Data.DataRows.Try(drEncs(0), "Classif", "")

                        Dim _FkClassif As Integer = Data.DataRows.Try(drEncs(0), "FKClassif", 0)
                        If _FkClassif <> 0 Then
                            Dim _ff As String = Data.DataRows.Try(drEncs(0), "FF", "")
                            Dim _atv As String = Data.DataRows.Try(drEncs(0), "Atividade", "")
                            Dim SplitClassif As String = _FkClassif & "##" & _atv & "##" & _ff
                            If Not DictClassifs.ContainsKey(SplitClassif) Then
                                Dim CodigoConta As String = ""
                                If AnoEconomico < 2017 Then
                                    CodigoConta = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, _FkClassif, _Classif, _ff, _atv, Nothing)._CodigoConta
                                Else
                                    CodigoConta = MapeadorPOC_Oficial.GetContaPocOficial_2017(AnoEconomico, _FkClassif, _ff, _atv, New List(Of String) From {"026"})._CodigoConta
                                End If

                                DictClassifs.Add(SplitClassif, If(AnoEconomico >= 2017, Mid(CodigoConta, 4, 20), CodigoConta))
                            End If
                            Dim DictClassifCabimento As String = Replace("026." & DictClassifs(SplitClassif), ".", "")
                            Dim DictClassifAto As String = Replace("027." & DictClassifs(SplitClassif), ".", "")
                            If ClassifSplit.StartsWith("026") AndAlso ClassifSplit <> DictClassifCabimento Then
                                _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                            ElseIf ClassifSplit.StartsWith("027") AndAlso ClassifSplit <> DictClassifAto Then
                                _ListaLancs.Add(DALContas.BuildDTOLancamentoPOC(_DcContas, drLanc))
                            End If

                        End If
                    End If
                End If
            Next

            ' The list holds postings from both branches, in drLancs row order.
            Return _ListaLancs

        End Function


    End Class
End Namespace
