' Corrects payment-authorisation postings in the ledger table for a given year, for regular
' commitments (keys in Lpks) and for SASE commitments (keys in LpksAse). For each commitment it
' builds the postings again, takes the first one with a 252 account as the reference, and compares
' that account with the RDFAUT and FCPRDF rows already stored. Mismatched RDFAUT postings are
' cancelled one by one, and only when every cancellation succeeds are the new postings saved and
' the cash-sheet documents corrected. All problems are collected as text messages and returned, so
' a failure on one commitment does not stop the others.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Partial Public Class AuxiliosContasService

        ''' <summary>
        ''' Returns one message per commitment or operation that could not be corrected. The two key
        ''' lists are handled independently, first regular then SASE, and both lists must be
        ''' non-Nothing because their Count is read directly.
        ''' </summary>
        Function RetificaAutPagamentoDifFolhaCofre(IdEscola As Integer, Ano As Integer, Lpks As List(Of Integer), LpksAse As List(Of Integer), UtilizadorLOG As String) As List(Of String)
            ' Accumulates messages from every step: failed account validation, errors from
            ' cancellations and whatever the sheet-correction calls return.
            Dim RegistosSemCorrecao As New List(Of String)

            ' This instance handles cancellation and saving in both blocks, including the SASE
            ' block, which builds its postings with a second instance created further down.
            Dim ContasService As New ContasService

            Dim UtilService As New UtilService
            ' Gives the table name and the column prefix for the year's ledger postings, and every
            ' query below is built from these, so all reads target the same year's table.
            Dim tabPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            ' An empty regular key list skips the whole first block, including its query, so
            ' BuildIN is never called with an empty list here.
            If Lpks.Count > 0 Then
                Dim Encargos = (New EncargosService).GetEncargo(Lpks, True)

                ' Reads distinct rows of the RDFAUT and FCPRDF types for the listed commitments
                ' that are not annulment rows themselves and whose account starts with 252. Only
                ' the year is a parameter; the key list is concatenated into the text.
                Dim Sql = "SELECT DISTINCT " & tabPoc._NomeTabelaPCampos & "FK_Encargo, " & tabPoc._NomeTabelaPCampos & "NumeroLancamento, " & tabPoc._NomeTabelaPCampos & "ContaPOC, " & tabPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & tabPoc._NomeTabelaPCampos & "CodigoTipoLancamento, " & tabPoc._NomeTabelaPCampos & "DescricaoLancamento "
                Sql &= "FROM " & tabPoc._NomeTabela & " "
                Sql &= "WHERE (" & tabPoc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & tabPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN ('RDFAUT', 'FCPRDF')) AND (" & tabPoc._NomeTabelaPCampos & "FK_Encargo IN " & UtilService.BuildIN(Lpks, "") & ") "
                Sql &= "AND (" & tabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (LEFT(" & tabPoc._NomeTabelaPCampos & "ContaPOC, 3) = '252')"

                Dim dataPoc = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                                           Sql,
                                                           MilaLia.Core.SQL.Parameter("Ano", Ano))


                ' The table is filtered in place before any per-commitment selection, so the loop
                ' below only sees the rows this call leaves in it.
                UtilsSNCService.RemovePksAnulacoesFromDataTable(dataPoc, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosContab, "", "")

                ' Only commitments with no SASE commitment key (FKEncargoSASE = 0) are processed
                ' here; linked ones are skipped without a message.
                For Each encargo In Encargos.Where(Function(x) x.FKEncargoSASE = 0)
                    Dim NomeCalculoDocumento = "RDF Nº " & encargo.Numero_RDF & " - " & encargo.Nome_Fornecedor

                    ' Resolves the posting date: the RDF date if it parses, otherwise today. A
                    ' result equal to today, whether from a missing RDF date or an RDF dated
                    ' today, is replaced by the commitment date.
                    Dim DataContabiliza As Date = Date.Now.Date
                    If IsDate(encargo.Data_RDF) Then
                        DataContabiliza = UtilService.CDateMinha(encargo.Data_RDF).Date
                    End If
                    If DataContabiliza = Date.Now.Date Then
                        DataContabiliza = UtilService.CDateMinha(encargo.Data_Compromisso).Date
                    End If
                    ''Verificar Data contabiliza
                    If UtilService.CheckMesesBloqueado(IdEscola, DataContabiliza.Year, DataContabiliza.Month) Then
                        ' When the chosen month is blocked, an earlier year falls back to 31
                        ' December of that same year and the current year falls back to today. For
                        ' example, a blocked March of a previous year becomes 31 December of that
                        ' year.
                        If DataContabiliza.Year < Date.Now.Year Then
                            DataContabiliza = New Date(DataContabiliza.Year, 12, 31).Date
                        Else
                            DataContabiliza = Date.Now.Date
                        End If
                    End If

                    Dim produtosEncargo = (New EncargosService).GetProdutosEncargo(encargo.PK_Encargo)
                    ' Builds the full set of new postings in memory; nothing is written until
                    ' SaveLancamentoPOC further down, and only on the path where every
                    ' cancellation succeeded.
                    Dim ListPocAp = ContasService.CreateLancamentoPOC_AutorizacaoPagamento(Ano,
                                                 1,
                                                 encargo.PK_Encargo,
                                                 DataContabiliza,
                                                 encargo.Numero_RDF,
                                                 encargo.FK_Fornecedor,
                                                 encargo.FK_PessoalFornecedor,
                                                 encargo.FK_AlunoFornecedor,
                                                 encargo.Nome_Fornecedor,
                                                 encargo.FK_Folio,
                                                 encargo.FK_ClassificacaoEconomica,
                                                 encargo.Classificacao_Economica,
                                                 produtosEncargo,
                                                 encargo.Valor_TotalComIva)

                    Dim PocValidations = New ValidacaoService
                    ' Only the distinct 252 accounts among the new postings are validated; other
                    ' accounts in ListPocAp are not checked here.
                    Dim invalidPocs = PocValidations.CheckContasPocValidas(Ano, (From l In ListPocAp
                                                                                 Where l._ContaPOC.StartsWith("252")
                                                                                 Select l._ContaPOC).Distinct().ToList())
                    ' An invalid account records a message and skips the commitment, so nothing is
                    ' cancelled or saved for it.
                    If invalidPocs.Count > 0 Then
                        RegistosSemCorrecao.Add("Não foi possivel corrigir o Comp. RDF Nº" & encargo.Numero_RDF & " (Aut. Pag.). Contas poc inválidas: " & vbNewLine & String.Join(vbNewLine, invalidPocs))
                    Else

                        ' The first generated line with a 252 account is the reference. If none
                        ' exists, the commitment is left untouched and no message is added.
                        Dim pocHeader = (From l In ListPocAp
                                         Where l._ContaPOC.StartsWith("252")).FirstOrDefault
                        If pocHeader IsNot Nothing Then


                            Dim LR As New List(Of Integer) 'lista de registos a anular
                            Dim LRFCP As New List(Of Integer) 'lista de registos a anular
                            Dim LRFCPDocs As New List(Of Integer)
                            ' Takes this commitment's stored rows from the filtered table; with no
                            ' rows all three lists stay empty and nothing happens for the
                            ' commitment.
                            Dim RowsPoc = dataPoc.Select("FK_Encargo = " & encargo.PK_Encargo & "")

                            For index = 0 To RowsPoc.Length - 1
                                Dim item = RowsPoc(index)
                                ' Dots are removed before splitting on '#', and the reference
                                ' account loses its dots after splitting, so only the part before
                                ' the first '#' is compared. For example, stored '252.1.1#7' gives
                                ' '25211' and reference '252.1.2#7' gives '25212', which differ.
                                Dim ContaPOC As String = Replace(item.[Try](Of String)("ContaPOC", ""), ".", "")
                                Dim PK_Lanc As Integer = item.[Try]("PK_LancamentoPOC", 0)

                                Dim lspk = Split(ContaPOC, "#")
                                Dim lspkNew = Split(pocHeader._ContaPOC, "#")
                                Dim NumeroLancamento As Integer = item.[Try]("NumeroLancamento", 0)
                                Dim CodigoTipoLancamento As String = item.[Try](Of String)("CodigoTipoLancamento", "")
                                Dim DescricaoLancamento As String = item.[Try](Of String)("DescricaoLancamento", "")
                                ' Every FCPRDF row is recorded in LRFCPDocs whatever its account,
                                ' while only mismatched rows go into LR (FCPRDF) and LRFCP
                                ' (RDFAUT).
                                If CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido Then
                                    LRFCPDocs.Add(NumeroLancamento)
                                End If
                                If lspk(0) <> Replace(lspkNew(0), ".", "") Then
                                    If CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido Then
                                        LR.Add(NumeroLancamento)
                                    End If
                                    If CodigoTipoLancamento = OrigemLancamento.RDFAUT.NomeReduzido Then
                                        LRFCP.Add(NumeroLancamento)
                                    End If
                                End If
                            Next


                            ' Set when a cancellation fails or when the full sheet correction has
                            ' run; either way the LR-only correction below is skipped.
                            Dim FoundDocsList As Boolean = False
                            If LRFCP.Count > 0 Then
                                'Anular lancamentos RDFAUT
                                For Each nlanc As Integer In LRFCP.Distinct().ToList
                                    ' Each distinct RDFAUT number is passed to
                                    ' AnularPacoteLancamentos_V2, dated with the resolved posting
                                    ' date. The first non-empty error list is recorded and stops
                                    ' the loop, leaving any later numbers in the list untouched.
                                    Dim errors = ContasService.AnularPacoteLancamentos_V2(Ano, IdEscola, nlanc, UtilizadorLOG, DataContabiliza, Nothing, Nothing)
                                    If errors IsNot Nothing AndAlso errors.Count > 0 Then
                                        RegistosSemCorrecao.AddRange(errors)
                                        FoundDocsList = True
                                        Exit For
                                    End If
                                Next

                                ' The new postings are saved only after every mismatched RDFAUT
                                ' number was processed without errors.
                                If Not FoundDocsList Then
                                    ContasService.SaveLancamentoPOC(IdEscola, Ano, ListPocAp, True, UtilizadorLOG, Nothing)

                                    ' After a re-post, all FCPRDF documents of the commitment are
                                    ' corrected, not only the mismatched ones. Since LR is a
                                    ' subset of LRFCPDocs, setting the flag here avoids a second
                                    ' pass over the same numbers.
                                    If LRFCPDocs.Count > 0 Then
                                        RegistosSemCorrecao.AddRange(CorrigeLancamentosPagamentoDocsFolhaCofre(Ano, IdEscola, encargo.FK_TipoPagamento, encargo, DataContabiliza, LRFCPDocs, UtilizadorLOG))
                                        FoundDocsList = True
                                    End If
                                End If
                            End If

                            ' Without a re-post, and when no cancellation failed, only cash-sheet
                            ' documents whose account differs are corrected. If both lists are
                            ' empty, the commitment is left as it is and no message is added.
                            If (Not FoundDocsList) And LR.Count > 0 Then
                                RegistosSemCorrecao.AddRange(CorrigeLancamentosPagamentoDocsFolhaCofre(Ano, IdEscola, encargo.FK_TipoPagamento, encargo, DataContabiliza, LR, UtilizadorLOG))
                            End If
                        End If
                    End If
                Next
            End If


            ' SASE commitments follow the same pattern, but their sheet documents are found
            ' through the cash-sheet movement key rather than through the commitment key.
            If LpksAse.Count > 0 Then
                ' Only RDFAUT rows are read for SASE commitments, so in the loop below the FCPRDF
                ' checks on these rows never match, and the sheet document numbers come only from
                ' the second query.
                Dim Sql = "SELECT DISTINCT " & tabPoc._NomeTabelaPCampos & "FK_EncargoSASE, " & tabPoc._NomeTabelaPCampos & "NumeroLancamento, " & tabPoc._NomeTabelaPCampos & "ContaPOC, " & tabPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & tabPoc._NomeTabelaPCampos & "CodigoTipoLancamento, " & tabPoc._NomeTabelaPCampos & "DescricaoLancamento "
                Sql &= "FROM " & tabPoc._NomeTabela & " "
                Sql &= "WHERE (" & tabPoc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & tabPoc._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFAUT') AND (" & tabPoc._NomeTabelaPCampos & "FK_EncargoSASE IN " & UtilService.BuildIN(LpksAse, "") & ") "
                Sql &= "AND (" & tabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (LEFT(" & tabPoc._NomeTabelaPCampos & "ContaPOC, 3) = '252')"

                Dim dataPoc = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                                           Sql,
                                                           MilaLia.Core.SQL.Parameter("Ano", Ano))

                ' Filters in place with the SASE commitment type before rows are selected per
                ' commitment.
                UtilsSNCService.RemovePksAnulacoesFromDataTable(dataPoc, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSase, "", "")


                Dim sqlServiceEncargos = New InovarServices.SASE.EncargosService

                ' Loads the SASE commitments, and the suppliers and accounts used to build their
                ' postings, once before the loop rather than once per commitment.
                Dim Encargos = sqlServiceEncargos.GetEncargo(1, LpksAse)

                Dim ContasServices = New ContasService
                Dim fornService = New InovarServices.GLOBAL_.FornecedoresService
                ' Supplier lookup keyed by supplier key, used only to fill in the NIF for each
                ' commitment.
                Dim listaFornecedores = fornService.GetListaFornecedores(1, False, "").ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)

                ' Maps account keys to their descriptions for the year, and is passed whole to the
                ' SASE posting builder.
                Dim pkContas As Dictionary(Of String, String) = ContasServices.GetContas(1, False, Ano).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

                ' Collects the distinct positive cash-sheet movement keys of all loaded
                ' commitments.
                Dim lAnosPagamentoFolhas = (From l In Encargos
                                            Where l.FK_FolhaCofreMovimento > 0).Select(Function(x) x.FK_FolhaCofreMovimento).Distinct.ToList

                ' With no movement keys, -1 is added so that the IN list of the next query is
                ' never empty, since only positive keys were collected.
                If lAnosPagamentoFolhas.Count = 0 Then
                    lAnosPagamentoFolhas.Add(-1)
                End If

                ' Reads FCPRDF rows with a 252 account for the collected sheet keys that are not
                ' annulment rows; this query has no type column.
                Sql = "SELECT DISTINCT " & tabPoc._NomeTabelaPCampos & "FK_FolhaCofreSASE, " & tabPoc._NomeTabelaPCampos & "NumeroLancamento, " & tabPoc._NomeTabelaPCampos & "ContaPOC, " & tabPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & tabPoc._NomeTabelaPCampos & "DescricaoLancamento "
                Sql &= "FROM " & tabPoc._NomeTabela & " "
                Sql &= "WHERE (" & tabPoc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & tabPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCPRDF') AND (" & tabPoc._NomeTabelaPCampos & "FK_FolhaCofreSASE IN " & UtilService.BuildIN(lAnosPagamentoFolhas, "") & ") "
                Sql &= "AND (" & tabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (LEFT(" & tabPoc._NomeTabelaPCampos & "ContaPOC, 3) = '252')"

                Dim DataPocFolhas As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                                           Sql,
                                                           MilaLia.Core.SQL.Parameter("Ano", Ano))


                ' Filtered in place with the SASE cash-sheet type before the per-commitment
                ' selection.
                UtilsSNCService.RemovePksAnulacoesFromDataTable(DataPocFolhas, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreSase, "", "")

                ' Commitments missing a key, an RDF number, a valid RDF date or a valid
                ' authorisation date are skipped without any message.
                For Each encargo In Encargos
                    Dim pkEncargo As Integer = encargo.PK_Encargo

                    If pkEncargo = 0 Then
                        Continue For
                    End If

                    If encargo.Numero_RDF = 0 Then
                        ''Sem Numero RDF
                        Continue For
                    End If

                    If Not IsDate(encargo.Data_RDF) Then
                        Continue For
                    End If

                    If Not IsDate(encargo.Data_AutorizacaoPag) Then
                        Continue For
                    End If

                    ' The NIF stays an empty string when the supplier is not in the lookup.
                    Dim NifFornecedor As String = ""
                    If listaFornecedores.ContainsKey(encargo.FK_Fornecedor) Then
                        NifFornecedor = listaFornecedores(encargo.FK_Fornecedor).NIF_Fornecedor
                    End If

                    ' Same date resolution and blocked-month rule as the regular block, but the
                    ' fallback uses the DataCompromisso field.
                    Dim DataContabizilacao As Date = Date.Now.Date

                    If IsDate(encargo.Data_RDF) Then
                        DataContabizilacao = UtilService.CDateMinha(encargo.Data_RDF).Date
                    End If

                    If DataContabizilacao = Date.Now.Date Then
                        DataContabizilacao = UtilService.CDateMinha(encargo.DataCompromisso).Date
                    End If

                    ''Verificar Data contabiliza
                    If UtilService.CheckMesesBloqueado(IdEscola, DataContabizilacao.Year, DataContabizilacao.Month) Then
                        If DataContabizilacao.Year < Date.Now.Year Then
                            DataContabizilacao = New Date(DataContabizilacao.Year, 12, 31).Date
                        Else
                            DataContabizilacao = Date.Now.Date
                        End If
                    End If

                    ' Builds the new SASE postings in memory; as in the regular block, they are
                    ' saved only after every cancellation succeeds.
                    Dim ListaLancamentosCorrecao As List(Of DTOLancamentoContaPOC) = ContasServices.CreateLancamentoPOC_AutorizacaoPagamentoSASE(Ano,
                                                                                    1,
                                                                                    pkEncargo,
                                                                                    encargo.FK_Setor,
                                                                                    DataContabizilacao,
                                                                                    encargo.Numero_RDF,
                                                                                    encargo.FK_Fornecedor,
                                                                                    encargo.Nome_Fornecedor,
                                                                                    encargo.ClEconomica,
                                                                                   encargo.FF,
                                                                                    encargo.Atividade,
                                                                                    NifFornecedor,
                                                                                    encargo.Valor_TotalComIva,
                                                                                    encargo.FKClEconomica,
                                                                                                      pkContas)

                    Dim PocValidations = New ValidacaoService
                    Dim invalidPocs = PocValidations.CheckContasPocValidas(Ano, (From l In ListaLancamentosCorrecao
                                                                                 Where l._ContaPOC.StartsWith("252")
                                                                                 Select l._ContaPOC).Distinct().ToList())
                    ' An invalid 252 account records a SASE-specific message and skips the
                    ' commitment.
                    If invalidPocs.Count > 0 Then
                        RegistosSemCorrecao.Add("Não foi possivel corrigir o Comp. RDF (SASE) Nº" & encargo.Numero_RDF & " (Aut. Pag.). Contas poc inválidas: " & vbNewLine & String.Join(vbNewLine, invalidPocs))
                    Else

                        Dim pocHeader = (From l In ListaLancamentosCorrecao
                                         Where l._ContaPOC.StartsWith("252")).FirstOrDefault

                        If pocHeader IsNot Nothing Then
                            Dim LR As New List(Of Integer) 'lista de registos a anular
                            Dim LRFCP As New List(Of Integer) 'lista de registos a anular
                            Dim LRFCPDocs As New List(Of Integer)
                            ' Selects the filtered RDFAUT rows of this SASE commitment by its key.
                            Dim RowsPoc = dataPoc.Select("FK_EncargoSASE = " & encargo.PK_Encargo & "")

                            For index = 0 To RowsPoc.Length - 1
                                Dim item = RowsPoc(index)
                                Dim ContaPOC As String = Replace(item.[Try](Of String)("ContaPOC", ""), ".", "")
                                Dim PK_Lanc As Integer = item.[Try]("PK_LancamentoPOC", 0)

                                ' Same first-segment comparison as the regular block; only
                                ' mismatched RDFAUT numbers reach LRFCP.
                                Dim lspk = Split(ContaPOC, "#")
                                Dim lspkNew = Split(pocHeader._ContaPOC, "#")
                                Dim NumeroLancamento As Integer = item.[Try]("NumeroLancamento", 0)
                                Dim CodigoTipoLancamento As String = item.[Try](Of String)("CodigoTipoLancamento", "")
                                Dim DescricaoLancamento As String = item.[Try](Of String)("DescricaoLancamento", "")
                                If CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido Then
                                    LRFCPDocs.Add(NumeroLancamento)
                                End If
                                If lspk(0) <> Replace(lspkNew(0), ".", "") Then
                                    If CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido Then
                                        LR.Add(NumeroLancamento)
                                    End If
                                    If CodigoTipoLancamento = OrigemLancamento.RDFAUT.NomeReduzido Then
                                        LRFCP.Add(NumeroLancamento)
                                    End If
                                End If
                            Next

                            ''Adiciona os docs de folha as listas de lancamentos a corrigir
                            If encargo.FK_FolhaCofreMovimento > 0 Then
                                ' Sheet rows are matched by the commitment's movement key, so
                                ' commitments sharing a sheet select the same rows.
                                Dim RowsLancFolhas = DataPocFolhas.Select("FK_FolhaCofreSASE = " & encargo.FK_FolhaCofreMovimento)

                                For index2 = 0 To RowsLancFolhas.Length - 1
                                    Dim item = RowsLancFolhas(index2)
                                    Dim ContaPOC As String = Replace(item.[Try](Of String)("ContaPOC", ""), ".", "")
                                    Dim PK_Lanc As Integer = item.[Try]("PK_LancamentoPOC", 0)

                                    Dim lspk = Split(ContaPOC, "#")
                                    Dim lspkNew = Split(pocHeader._ContaPOC, "#")
                                    Dim NumeroLancamento As Integer = item.[Try]("NumeroLancamento", 0)


                                    ' Every sheet row joins LRFCPDocs, and mismatched ones also
                                    ' join LR, mirroring the FCPRDF handling of the regular block.
                                    LRFCPDocs.Add(NumeroLancamento)
                                    If lspk(0) <> Replace(lspkNew(0), ".", "") Then
                                        LR.Add(NumeroLancamento)
                                    End If
                                Next
                            End If

                            ' Same meaning as in the regular block: a cancellation error or a
                            ' completed full sheet correction suppresses the LR-only correction.
                            Dim FoundDocsList As Boolean = False
                            If LRFCP.Count > 0 Then
                                'Anular lancamentos RDFAUT
                                For Each nlanc As Integer In LRFCP.Distinct().ToList
                                    ' The first cancellation returning errors stops the loop and
                                    ' prevents the save for this commitment.
                                    Dim errors = ContasService.AnularPacoteLancamentos_V2(Ano, IdEscola, nlanc, UtilizadorLOG, DataContabizilacao, Nothing, Nothing)
                                    If errors IsNot Nothing AndAlso errors.Count > 0 Then
                                        RegistosSemCorrecao.AddRange(errors)
                                        FoundDocsList = True
                                        Exit For
                                    End If
                                Next

                                If Not FoundDocsList Then
                                    ' Saves the SASE postings through the same instance that
                                    ' performed the cancellations.
                                    ContasService.SaveLancamentoPOC(IdEscola, Ano, ListaLancamentosCorrecao, True, UtilizadorLOG, Nothing)

                                    ' The SASE correction routine receives all sheet document
                                    ' numbers after a re-post.
                                    If LRFCPDocs.Count > 0 Then
                                        RegistosSemCorrecao.AddRange(CorrigeLancamentosPagamentoDocsFolhaCofreSASE(Ano, IdEscola, encargo.FK_TipoPagamento, encargo, DataContabizilacao, LRFCPDocs, UtilizadorLOG))
                                        FoundDocsList = True
                                    End If
                                End If
                            End If

                            ' Without a re-post, and when no cancellation failed, only the
                            ' mismatched sheet documents are corrected.
                            If (Not FoundDocsList) And LR.Count > 0 Then
                                RegistosSemCorrecao.AddRange(CorrigeLancamentosPagamentoDocsFolhaCofreSASE(Ano, IdEscola, encargo.FK_TipoPagamento, encargo, DataContabizilacao, LR, UtilizadorLOG))
                            End If
                        End If
                    End If
                Next
            End If

            ' An empty list means no step reported a problem; skipped or unchanged commitments add
            ' nothing to it.
            Return RegistosSemCorrecao
        End Function

    End Class

End Namespace
