' Two consistency checks on ledger postings tied to commitments (encargos), run for one school and
' economic year. Each reads the postings from the year's posting table, named by
' GetTableNameLancamentosPOC, and drops the postings involved in annulments. It then loads the
' school's commitments from the Contabilidade connection. SASE commitments are queried from the
' GalmelioAse connection only when UsaSase is set and some remaining posting carries
' FK_EncargoSASE. Each posting is matched to its commitment by key, and every mismatch becomes a
' DTOValidadorDadosGerais entry in the returned list.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports DALSASE = InovarDal.DALSASE
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ValidacaoService

        ''' <summary>
        ''' Compares the funding source and activity coded in each posting's ContaPOC with those of
        ''' its commitment. One posting can add two entries, one for the funding source and one for
        ''' the activity.
        ''' </summary>
        Private Function Check_CompromissosComFFAtivDiferente(IDEscola As Integer, AnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
            Dim listaInconsistencias As New List(Of DTOValidadorDadosGerais)
            Dim contasService As New ContasService()

            ' l_tm supplies the table name for this year and the prefix placed before each column,
            ' so both queries use the same prefix.
            Dim l_tm As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' Selects the year's postings that are linked to an EDU or SASE commitment and whose
            ' account contains '#', leaving out RDFAUT postings.
            Dim consulta As String = "SELECT DISTINCT " & l_tm._NomeTabelaPCampos & "PK_LancamentoPOC, " & l_tm._NomeTabelaPCampos & "FK_Encargo, " & l_tm._NomeTabelaPCampos & "FK_EncargoSASE, " & l_tm._NomeTabelaPCampos & "ContaPOC, " & l_tm._NomeTabelaPCampos & "NumeroLancamento, " & l_tm._NomeTabelaPCampos & "CodigoTipoLancamento, " & l_tm._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC  "
            consulta += "FROM " & l_tm._NomeTabela & " "
            consulta += "WHERE  (" & l_tm._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & l_tm._NomeTabelaPCampos & "CodigoTipoLancamento <> 'RDFAUT') AND ((" & l_tm._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & l_tm._NomeTabelaPCampos & "FK_EncargoSASE > 0)) AND (" & l_tm._NomeTabelaPCampos & "ContaPOC LIKE '%#%') "
            consulta += "ORDER BY " & l_tm._NomeTabelaPCampos & "NumeroLancamento "

            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consulta, SQL.Parameter("AnoEconomico", AnoEconomico))
            dt.UnNullify()

            ' Collects every key that some posting annuls, so the loop below can drop the annulled
            ' posting as well as the annulling one.
            Dim MovimentosAnulacoes As List(Of Integer) = dt.Distinct("AnulacaoDePK_LancamentoPOC")

            ' Rows are gathered first and removed afterwards, because removing from dt.Rows while
            ' enumerating it throws an InvalidOperationException.
            Dim rowsToDelete As New List(Of DataRow)
            For Each row As DataRow In dt.Rows
                Dim PK_LancamentoPOC As Integer = row.Try("PK_LancamentoPOC", 0)
                Dim AnulacaoDePK_LancamentoPOC As Integer = row.Try("AnulacaoDePK_LancamentoPOC", 0)

                ' For example, if posting 50 has AnulacaoDePK_LancamentoPOC = 40, row 50 is
                ' removed because its reference is above 0, and row 40 is removed because 40 is in
                ' MovimentosAnulacoes.
                If AnulacaoDePK_LancamentoPOC > 0 OrElse MovimentosAnulacoes.Contains(PK_LancamentoPOC) Then
                    rowsToDelete.Add(row)
                End If
            Next

            For Each r In rowsToDelete
                dt.Rows.Remove(r)
            Next
            ' Commits the removals, so the Select calls that follow only see the postings that
            ' remain.
            dt.AcceptChanges()

            ' Follows the commitment through its folio to the funding source number and the
            ' activity number (aliased Ativ), which are compared further down.
            consulta = "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & ", " & M_Encargo.NumeroRDFColumn.QualifiedName & ", " & M_Encargo.ValorTotalComIvaColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "," & D_Atividade.NumAtividadeColumn.QualifiedName & " AS Ativ "
            consulta += "FROM " & Tables.M_Encargo & " INNER JOIN " & Tables.D_Folio & " ON " & M_Encargo.FK_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
            consulta += Tables.D_FonteFinanciamento & " ON " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            consulta += "INNER JOIN " & Tables.D_Atividade & " ON " & D_Folio.FK_AtividadeColumn.QualifiedName & " = " & D_Atividade.PK_AtividadeColumn.QualifiedName & " "
            consulta += "WHERE  (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            consulta += "ORDER BY " & M_Encargo.NumeroRDFColumn.QualifiedName & " "

            Dim dtEdu As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consulta, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))

            ' An empty clone keeps the same columns, so a lookup on dtSase returns no rows instead
            ' of failing when SASE data is not loaded.
            Dim dtSase As DataTable = dtEdu.Clone()
            If UsaSase AndAlso dt.[Select]("FK_EncargoSase > 0").Length > 0 Then
                ' The SASE columns are aliased to NumFonteFinanciamento and Ativ, so rows from
                ' either table are read with the same names in the loop.
                consulta = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ", " & DALSASE.Encargo.FfColumn.QualifiedName & " AS NumFonteFinanciamento," & DALSASE.Encargo.AtividadeColumn.QualifiedName & " AS Ativ "
                consulta += "FROM " & DALSASE.Tables.Encargo & " "
                consulta += "WHERE  (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) "
                consulta += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "

                dtSase = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, consulta, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
            End If

            For Each rowMovimento As DataRow In dt.Rows
                Dim PK_EncargoEDU As Integer = rowMovimento.Try("FK_Encargo", 0)
                Dim PK_EncargoSASE As Integer = rowMovimento.Try("FK_EncargoSase", 0)
                Dim ContaPOC As String = rowMovimento.Try("ContaPOC", "")

                ' The account is expected as account#FF_Ativ. For example, "62.1#12_3" splits into
                ' "62.1" and "12_3", giving FF "12" and Ativ "3".
                Dim contas As String() = Split(ContaPOC, "#")
                ' Postings with no '#' segment are skipped.
                If UBound(contas) < 1 Then Continue For
                ' Accounts starting with 9 are excluded from this check.
                If ContaPOC.StartsWith("9") Then
                    Continue For
                End If

                ' Only the segment after the first '#' is read, and it must hold an underscore,
                ' otherwise the posting is skipped.
                Dim contas1 As String() = Split(contas(1), "_")
                If UBound(contas1) < 1 Then Continue For
                Dim FF As String = contas1(0)
                Dim Ativ As String = contas1(1)

                Dim dataRows As DataRow() = Nothing
                ' When both keys are set, the EDU commitment is used and the SASE key is ignored.
                If PK_EncargoEDU > 0 Then
                    dataRows = dtEdu.[Select]("PK_Encargo = " & PK_EncargoEDU)
                ElseIf PK_EncargoSASE > 0 Then
                    dataRows = dtSase.[Select]("PK_Encargo = " & PK_EncargoSASE)
                End If
                ' Postings whose commitment is not in the loaded tables produce no entry.
                If dataRows Is Nothing OrElse dataRows.Count <= 0 Then Continue For

                ' Only the first matching commitment row is compared.
                Dim row As DataRow = dataRows(0)
                Dim NumFF As String = row.Try("NumFonteFinanciamento", "0")
                Dim NumLanc As String = rowMovimento.Try("NumeroLancamento", "0")
                Dim NumRDFDoMovimento As String = row.Try("NumeroRDF", "0")
                Dim CodigoTipoLancamento As String = rowMovimento.Try("CodigoTipoLancamento", "")
                ' The reported ID is the EDU key when it is present, otherwise the SASE key. The
                ' label gets a " (SASE)" suffix in the SASE case.
                Dim IDEncPercebido As Integer = If(PK_EncargoEDU = 0, PK_EncargoSASE, PK_EncargoEDU)


                Dim rowAtiv As String = row.Try("Ativ", "0")
                ' The comparison is on strings, so "012" and "12" count as different.
                If FF <> NumFF Then
                    Dim Msg As String = "Compromisso (FF " & NumFF & ") » Movimento (FF " & FF & ") (Nº " & NumLanc & " - " & CodigoTipoLancamento & ")"
                    listaInconsistencias.Add(New DTOValidadorDadosGerais(IDEncPercebido, "RDF Nº " & NumRDFDoMovimento & If(PK_EncargoEDU = 0, " (SASE)", ""), Msg))
                End If

                ' The activity is checked on its own, so a posting wrong in both values gives two
                ' separate entries.
                If Ativ <> rowAtiv Then
                    Dim Msg As String = "Compromisso (Ativ. " & rowAtiv & ") » Movimento (Ativ. " & Ativ & ") (Nº " & NumLanc & " - " & CodigoTipoLancamento & ")"
                    listaInconsistencias.Add(New DTOValidadorDadosGerais(IDEncPercebido, "RDF Nº " & NumRDFDoMovimento & If(PK_EncargoEDU = 0, " (SASE)", ""), Msg))

                End If

            Next

            Return listaInconsistencias
        End Function

        ''' <summary>
        ''' Checks that the supplier account of each RDF posting matches an RDFAUT posting of the
        ''' same commitment. For accounts starting 22 or 26, the amounts must also be mirrored.
        ''' </summary>
        Private Function Check_CompromissosComContaFornecedorDiferente(IDEscola As Integer, AnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)

            ' From 2018 on, the whole check is handed to SNCValidacoesService and nothing below
            ' runs.
            If AnoEconomico >= 2018 Then Return (New SNCValidacoesService).Check_CompromissosComContaFornecedorDiferente(IDEscola, AnoEconomico, UsaSase)

            Dim l_tm As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim listaInconsistencias As New List(Of DTOValidadorDadosGerais)
            Dim contasService As New ContasService()

            ' Sums debits and credits per commitment, account, posting number, type and date. Only
            ' RDF and RDFAUT postings on accounts starting with '2' are included, and postings
            ' that annul another are left out.
            Dim consulta As String = "SELECT " & l_tm._NomeTabelaPCampos & "FK_Encargo, " & l_tm._NomeTabelaPCampos & "FK_EncargoSASE, " & l_tm._NomeTabelaPCampos & "ContaPOC, " & l_tm._NomeTabelaPCampos & "NumeroLancamento, " & l_tm._NomeTabelaPCampos & "CodigoTipoLancamento, "
            consulta += l_tm._NomeTabelaPCampos & "DataLancamento, SUM(" & l_tm._NomeTabelaPCampos & "ValorDebito) AS ValorDebito, SUM(" & l_tm._NomeTabelaPCampos & "ValorCredito) AS ValorCredito  "
            consulta += "FROM " & l_tm._NomeTabela & " "
            consulta += "WHERE  (" & l_tm._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & l_tm._NomeTabelaPCampos & "CodigoTipoLancamento IN ('RDF', 'RDFAUT')) AND ((" & l_tm._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & l_tm._NomeTabelaPCampos & "FK_EncargoSASE > 0)) AND (LEFT(" & l_tm._NomeTabelaPCampos & "ContaPOC,1) = '2') "
            consulta += "AND (" & l_tm._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            consulta += "GROUP BY " & l_tm._NomeTabelaPCampos & "FK_Encargo, " & l_tm._NomeTabelaPCampos & "FK_EncargoSASE, " & l_tm._NomeTabelaPCampos & "ContaPOC, " & l_tm._NomeTabelaPCampos & "NumeroLancamento, " & l_tm._NomeTabelaPCampos & "CodigoTipoLancamento, " & l_tm._NomeTabelaPCampos & "DataLancamento "
            consulta += "ORDER BY " & l_tm._NomeTabelaPCampos & "NumeroLancamento "

            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consulta, SQL.Parameter("AnoEconomico", AnoEconomico))
            ' The helper gets the same RDF/RDFAUT type filter, so it removes annulled postings
            ' from dt before matching.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('RDF', 'RDFAUT')", "")

            ' Only the key and the RDF number are needed here, for building the entry labels.
            consulta = "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & ", " & M_Encargo.NumeroRDFColumn.QualifiedName & " "
            consulta += "FROM " & Tables.M_Encargo & " INNER JOIN " & Tables.D_Folio & " ON " & M_Encargo.FK_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
            consulta += Tables.D_FonteFinanciamento & " ON " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            consulta += "WHERE  (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            consulta += "ORDER BY " & M_Encargo.NumeroRDFColumn.QualifiedName & " "

            Dim dtEdu As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consulta, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))

            Dim dtSase As DataTable = dtEdu.Clone()
            ' The SASE query runs only when a posting actually refers to a SASE commitment, as in
            ' the first check.
            If UsaSase AndAlso dt.[Select]("FK_EncargoSase > 0").Length > 0 Then
                consulta = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
                consulta += "FROM " & DALSASE.Tables.Encargo & " "
                consulta += "WHERE  (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) "
                consulta += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "

                dtSase = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, consulta, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
            End If

            ' RDF postings drive the loop, and RDFAUT postings of the same commitment are the
            ' candidates searched for each one.
            For Each rowMovimentoRDF As DataRow In dt.[Select]("CodigoTipoLancamento = 'RDF'")
                Dim PK_EncargoEDU As Integer = rowMovimentoRDF.Try("FK_Encargo", 0)
                Dim PK_EncargoSASE As Integer = rowMovimentoRDF.Try("FK_EncargoSase", 0)
                Dim ContaPOC As String = rowMovimentoRDF.Try("ContaPOC", "")

                Dim tempMsg As String
                ' Takes the part before '#', or the whole account when there is no '#'.
                Dim devolucao As String = Split(ContaPOC, "#")(0)

                ' Amounts are rounded to two decimals so the debit and credit comparisons below
                ' work at cent precision.
                Dim valorRDF_Debito As Double = UtilService.Arredonda(rowMovimentoRDF.Try("ValorDebito", 0.0), 2)
                Dim valorRDF_Credito As Double = UtilService.Arredonda(rowMovimentoRDF.Try("ValorCredito", 0.0), 2)

                ' Dots are removed so that, for example, "22.1.1" and "2211" compare as equal.
                Dim devolucaoSemSeparadores As String = Replace(devolucao, ".", "")

                If PK_EncargoEDU > 0 Then

                    Dim rowsEnc As DataRow()
                    ' An account ending with '.' is reported as invalid and the posting is
                    ' finished. If the commitment is not found, matching continues anyway.
                    If Right(devolucao, 1) = "." Then
                        rowsEnc = dtEdu.[Select]("PK_Encargo = " & PK_EncargoEDU)
                        If rowsEnc IsNot Nothing AndAlso rowsEnc.Count > 0 Then
                            tempMsg = "Conta de fornecedor inválida"
                            listaInconsistencias.Add(New DTOValidadorDadosGerais(PK_EncargoEDU, "RDF Nº " & rowsEnc(0).Try("NumeroRDF", "0") & " (" & ContaPOC & ")", tempMsg))
                            Continue For
                        End If
                    End If

                    Dim bEncontrada As Boolean = False
                    Dim motivos As New List(Of String)


                    ' Candidate counterparts are the RDFAUT postings that carry the same EDU
                    ' commitment key.
                    Dim rowsMovimento = dt.[Select]("CodigoTipoLancamento = 'RDFAUT' AND FK_Encargo = " & PK_EncargoEDU)
                    For Each rowDevolucao In rowsMovimento
                        Dim ContaPOC_De_Movimento = rowDevolucao.Try("ContaPOC", "")
                        Dim ContaPOC_De_Movimento_Split() As String = Split(ContaPOC_De_Movimento, "#")
                        Dim devolucao_De_Movimento As String = Replace(ContaPOC_De_Movimento_Split(0), ".", "")
                        Dim NumeroDataLancamento As String = rowDevolucao.Try("DataLancamento", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()


                        ' A candidate matches when its account, without dots, equals the RDF
                        ' account.
                        If devolucaoSemSeparadores = devolucao_De_Movimento Then
                            ' For accounts 22 and 26, the RDF debit must equal the candidate's
                            ' credit, or, when the debit is zero, the RDF credit must equal its
                            ' debit. If both RDF sums are zero, the amounts are not checked.
                            If devolucaoSemSeparadores.StartsWith("22") OrElse devolucaoSemSeparadores.StartsWith("26") Then
                                Dim valorPOC_Debito As Double = UtilService.Arredonda(rowDevolucao.Try("ValorDebito", 0.0), 2)
                                Dim valorPOC_Credito As Double = UtilService.Arredonda(rowDevolucao.Try("ValorCredito", 0.0), 2)

                                Dim falhouValor As Boolean = False
                                If valorRDF_Debito <> 0 Then
                                    If valorRDF_Debito <> valorPOC_Credito Then
                                        ' For example, an RDF debit of 100.00 against a candidate
                                        ' credit of 99.99 records a "(Valor)" reason.
                                        motivos.Add("Movimento POC (" & ContaPOC_De_Movimento & ") (" & rowDevolucao.Try("NumeroLancamento", "0") & " - " & NumeroDataLancamento & ") (Valor)")
                                        falhouValor = True
                                    End If
                                ElseIf valorRDF_Credito <> 0 Then
                                    If valorRDF_Credito <> valorPOC_Debito Then
                                        motivos.Add("Movimento POC (" & ContaPOC_De_Movimento & ") (" & rowDevolucao.Try("NumeroLancamento", "0") & " - " & NumeroDataLancamento & ") (Valor)")
                                        falhouValor = True
                                    End If
                                End If
                                ' A wrong amount ends the search, so later candidates with the
                                ' same account are not tried.
                                If falhouValor Then Exit For
                            End If

                            ' The first full match ends the loop. Reasons gathered from earlier
                            ' candidates are then dropped, because bEncontrada suppresses the
                            ' report.
                            bEncontrada = True
                            Exit For
                        Else
                            ' A candidate with a different account is recorded as a reason, and
                            ' the search goes on.
                            motivos.Add("Movimento POC (" & ContaPOC_De_Movimento & ") (" & rowDevolucao.Try("NumeroLancamento", "0") & " - " & NumeroDataLancamento & ")")
                        End If
                    Next

                    ' An entry is added only when no candidate matched and at least one was
                    ' examined. A commitment with no RDFAUT postings produces nothing here.
                    If Not bEncontrada AndAlso motivos.Count > 0 Then
                        rowsEnc = dtEdu.[Select]("PK_Encargo = " & PK_EncargoEDU)
                        If rowsEnc IsNot Nothing AndAlso rowsEnc.Count > 0 Then
                            ' All reasons are joined with " / " into a single message.
                            tempMsg = String.Join(" / ", motivos)

                            listaInconsistencias.Add(New DTOValidadorDadosGerais(PK_EncargoEDU, "RDF Nº " & rowsEnc(0).Try("NumeroRDF", "0") & " (" & ContaPOC & ")", tempMsg))
                        End If
                    End If
                ElseIf PK_EncargoSASE > 0 Then
                    ' The SASE branch repeats the EDU logic, using the SASE key, dtSase and a
                    ' label that starts with "(SASE) RDF".
                    Dim rowsEnc As DataRow()

                    If Right(devolucao, 1) = "." Then
                        rowsEnc = dtSase.[Select]("PK_Encargo = " & PK_EncargoSASE)
                        If rowsEnc IsNot Nothing AndAlso rowsEnc.Count > 0 Then
                            tempMsg = "Conta de fornecedor inválida"
                            listaInconsistencias.Add(New DTOValidadorDadosGerais(PK_EncargoSASE, "(SASE) RDF " & rowsEnc(0).Try("NumeroRDF", "0") & " (" & ContaPOC & ")", tempMsg))
                            Continue For
                        End If
                    End If

                    Dim bEncontrada As Boolean = False
                    Dim motivos As New List(Of String)

                    ' Candidates are the RDFAUT postings that carry the same SASE commitment key.
                    Dim rowsMovimento = dt.[Select]("CodigoTipoLancamento = 'RDFAUT' AND FK_EncargoSase = " & PK_EncargoSASE)
                    For Each rowDevolucao In rowsMovimento
                        Dim ContaPOC_De_Movimento = rowDevolucao.Try("ContaPOC", "")
                        Dim ContaPOC_De_Movimento_Split() As String = Split(ContaPOC_De_Movimento, "#")

                        Dim devolucao_De_Movimento As String = Replace(ContaPOC_De_Movimento_Split(0), ".", "")
                        Dim NumeroDataLancamento As String = rowDevolucao.Try("DataLancamento", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()

                        ' The account match and the 22/26 amount rule are the same as in the EDU
                        ' branch.
                        If devolucaoSemSeparadores = devolucao_De_Movimento Then
                            If devolucaoSemSeparadores.StartsWith("22") OrElse devolucaoSemSeparadores.StartsWith("26") Then
                                Dim valorPOC_Debito As Double = UtilService.Arredonda(rowDevolucao.Try("ValorDebito", 0.0), 2)
                                Dim valorPOC_Credito As Double = UtilService.Arredonda(rowDevolucao.Try("ValorCredito", 0.0), 2)

                                Dim falhouValor As Boolean = False
                                If valorRDF_Debito <> 0 Then
                                    If valorRDF_Debito <> valorPOC_Credito Then
                                        motivos.Add("Movimento POC (" & ContaPOC_De_Movimento & ") (" & rowDevolucao.Try("NumeroLancamento", "0") & " - " & NumeroDataLancamento & ") (Valor)")
                                        falhouValor = True
                                    End If
                                ElseIf valorRDF_Credito <> 0 Then
                                    If valorRDF_Credito <> valorPOC_Debito Then
                                        motivos.Add("Movimento POC (" & ContaPOC_De_Movimento & ") (" & rowDevolucao.Try("NumeroLancamento", "0") & " - " & NumeroDataLancamento & ") (Valor)")
                                        falhouValor = True
                                    End If
                                End If
                                ' A wrong amount ends the search here as well, leaving bEncontrada
                                ' false.
                                If falhouValor Then Exit For
                            End If

                            bEncontrada = True
                            Exit For
                        Else
                            motivos.Add("Movimento POC (" & ContaPOC_De_Movimento & ") (" & rowDevolucao.Try("NumeroLancamento", "0") & " - " & NumeroDataLancamento & ")")
                        End If
                    Next

                    ' As in the EDU branch, an entry is reported only when candidates existed,
                    ' none matched, and the SASE commitment is found.
                    If Not bEncontrada AndAlso motivos.Count > 0 Then
                        rowsEnc = dtSase.[Select]("PK_Encargo = " & PK_EncargoSASE)
                        If rowsEnc IsNot Nothing AndAlso rowsEnc.Count > 0 Then
                            tempMsg = String.Join(" / ", motivos)
                            listaInconsistencias.Add(New DTOValidadorDadosGerais(PK_EncargoSASE, "(SASE) RDF " & rowsEnc(0).Try("NumeroRDF", "0") & " (" & ContaPOC & ")", tempMsg))
                        End If
                    End If
                End If
            Next

            ' Entries appear in posting-number order, since the RDF rows are read in that order.
            Return listaInconsistencias
        End Function

    End Class
End Namespace
