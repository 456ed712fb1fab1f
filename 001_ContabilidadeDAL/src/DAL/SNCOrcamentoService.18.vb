' Copies a school's revenue budget from the previous economic year into the current one, and
' builds revenue budget details per funding source and a dictionary of requisitioned amounts for
' expense budgets. The import reads last year's lines with a two-part UNION query. From 2021 it
' converts funding-source numbers and rubric codes and merges lines that become duplicates. It
' then maps each line to a current-year classification, creates the initial accounting entries,
' and saves funding sources only after every budget header has been processed. A funding source
' whose current-year budget already has a non-zero line is left untouched.
Imports System.Data.SqlClient
Imports Contabilidade.Framework.Excecoes
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports GalmelioDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports MilaLia.Core.SQL
Imports GalmelioServices
Imports Xceed.Words.NET
Imports TribunalContasModels

Namespace DAL
    Partial Public Class SNCOrcamentoService
        ''' <summary>
        ''' AnoAtual is the target year; the rows read belong to AnoAtual - 1. Returns "" when there
        ''' is nothing to import, otherwise the collected error messages joined by CRLF, which is
        ''' also "" when every line passed. A non-empty lstIdsFF limits both query branches to those
        ''' funding sources. PBar is used without a Nothing check.
        ''' </summary>
        Public Function ImportsOrcamentoReceitaAnoAnterior(IDEscola As Integer, AnoAtual As Integer, DataMovimento As Date, lstIdsFF As List(Of Integer), UtilizadorLOG As String, PBar As ProgressReporter) As String
            Dim lstErros As New List(Of String)
            Dim oSrvOrc As New OrcamentoService
            Dim oSrvT As New TabelasService
            Dim dicOrcamentoPorFF As New Dictionary(Of Integer, List(Of DTOOrcamentoReceitaLinha))
            ' Passed as both start and end date when reading the current-year lines, so only the
            ' budget state at the start of the year is compared.
            Dim DataInicioAnoEconomico As Date = New Date(UtilService.GetAnoCivilCorreto(AnoAtual), 1, 1).Date

            ' First UNION branch: value rows with a positive revenue classification key, whose
            ' rubric and designation come from the joined D_ReceitasEstado table.
            Dim SQL As String = "SELECT " & E_OrcamentoReceita.PK_OrcamentoReceitaColumn.QualifiedName & ", " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & ", " & E_OrcamentoReceitaValores.ValorOrcamentadoColumn.QualifiedName & ", "
            SQL &= D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & ", " & D_ReceitasEstado.RubricaColumn.QualifiedName & ", " & D_ReceitasEstado.DesignacaoColumn.QualifiedName & " "
            SQL &= "FROM " & DALContab.Tables.E_OrcamentoReceita & " INNER JOIN "
            SQL &= DALContab.Tables.E_OrcamentoReceitaValores & " ON " & E_OrcamentoReceita.PK_OrcamentoReceitaColumn.QualifiedName & " = " & E_OrcamentoReceitaValores.FK_OrcamentoReceitaColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.D_FonteFinanciamento & " ON " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.D_ReceitasEstado & " ON " & E_OrcamentoReceitaValores.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " "
            SQL &= "WHERE (" & E_OrcamentoReceita.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & E_OrcamentoReceita.AnoEconomicoColumn.QualifiedName & " = @AnoAtual) AND (" & E_OrcamentoReceitaValores.ValorOrcamentadoColumn.QualifiedName & " <> 0) "
            SQL &= "AND (" & E_OrcamentoReceitaValores.FK_ReceitaEstadoColumn.QualifiedName & " > 0) "
            If (lstIdsFF IsNot Nothing AndAlso lstIdsFF.Count > 0) Then
                SQL &= "AND " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & " IN " & UtilService.BuildIN(lstIdsFF) & " "
            End If
            ' Second branch: value rows with a negative key and no D_ReceitasEstado join, except
            ' -1007. Rubric and description are read from the value row and aliased so the columns
            ' line up with the first branch.
            SQL &= "UNION "
            SQL &= "SELECT " & E_OrcamentoReceita.PK_OrcamentoReceitaColumn.QualifiedName & ", " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & ", " & E_OrcamentoReceitaValores.ValorOrcamentadoColumn.QualifiedName & ", "
            SQL &= D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & E_OrcamentoReceitaValores.FK_ReceitaEstadoColumn.QualifiedName & " AS PK_ReceitaEstado, " & E_OrcamentoReceitaValores.RubricaColumn.QualifiedName & ", " & E_OrcamentoReceitaValores.DescricaoColumn.QualifiedName & " AS Designacao "
            SQL &= "FROM " & DALContab.Tables.E_OrcamentoReceita & " INNER JOIN "
            SQL &= DALContab.Tables.E_OrcamentoReceitaValores & " ON " & E_OrcamentoReceita.PK_OrcamentoReceitaColumn.QualifiedName & " = " & E_OrcamentoReceitaValores.FK_OrcamentoReceitaColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.D_FonteFinanciamento & " ON " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            SQL &= "WHERE (" & E_OrcamentoReceita.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & E_OrcamentoReceita.AnoEconomicoColumn.QualifiedName & " = @AnoAtual) AND (" & E_OrcamentoReceitaValores.ValorOrcamentadoColumn.QualifiedName & " <> 0) "
            SQL &= "AND (" & E_OrcamentoReceitaValores.FK_ReceitaEstadoColumn.QualifiedName & " < 0) AND (" & E_OrcamentoReceitaValores.FK_ReceitaEstadoColumn.QualifiedName & " <> -1007) "
            If (lstIdsFF IsNot Nothing AndAlso lstIdsFF.Count > 0) Then
                SQL &= "AND " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & " IN " & UtilService.BuildIN(lstIdsFF) & " "
            End If
            ' ORDER BY applies to the combined UNION result, grouping rows by funding source
            ' number.
            SQL &= "ORDER BY " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "

            ' Example: importing into 2022 reads the 2021 budget rows of the school.
            Dim TableAA As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, Parameter("IDEscola", IDEscola), Parameter("AnoAtual", AnoAtual - 1))
            ' One ID per previous-year budget header. Each header drives one iteration of the main
            ' loop below.
            Dim lstIDsOrcamentoAA As List(Of Integer) = TableAA.ColumnAsList(Of Integer)(E_OrcamentoReceita.PK_OrcamentoReceitaColumn.ColumnName).Distinct.ToList()

            If (lstIDsOrcamentoAA.Count = 0) Then
                Return ""
            Else

                ' Used only as a fallback mapping when a rubric has no direct match in years from
                ' 2019.
                Dim lstRubricas2019 = ((New AnoEconomicoConfService2).GetListaRubricasReceita2019(AnoAtual))
                ' The range is 1..count+1, and linhaPROGRESSO advances once per header whether it
                ' is skipped or processed.
                PBar.SetMinMaxProgressBar(1, lstIDsOrcamentoAA.Count + 1)
                Dim linhaPROGRESSO As Integer = 1

                Dim dicRubrica2020_2021 As New Dictionary(Of String, String)
                ' From 2021, rows are normalised into a clone and merged before mapping. Earlier
                ' years use the query rows as returned.
                If (AnoAtual >= 2021) Then

                    ' Clone copies the ReadOnly flag of each column. The columns are made writable
                    ' first so the cloned rows can be rewritten and the merged totals stored.
                    For Each col As DataColumn In TableAA.Columns
                        col.ReadOnly = False
                    Next

                    Dim dtAA As DataTable = TableAA.Clone
                    dtAA.Rows.Clear()
                    dicRubrica2020_2021 = oSrvT.GetConversao_RubricaReceita2020_2021
                    Dim dicMerge As New Dictionary(Of String, DataRow)
                    For Each row As DataRow In TableAA.Rows
                        Dim rowNova As DataRow = dtAA.Rows.Add(row.ItemArray)

                        Dim nVAlor As Double = row.Try(Of Double)("ValorOrcamentado", 0)
                        Dim FF As String = row.Try(Of String)("NumFonteFinanciamento", "0")
                        ' Converts the funding source number to the one valid in AnoAtual. The
                        ' converted number is written to the copy and used in the merge key.
                        Dim FFConvertida As String = FFService.GetFF(FF, AnoAtual)
                        If (FFConvertida <> FF) Then
                            rowNova("NumFonteFinanciamento") = FFConvertida
                            FF = FFConvertida
                        End If
                        Dim Rubrica As String = row.Try(Of String)("Rubrica", "")
                        ' Example: "12345678.9012" becomes "12345678.90.12". The ninth character
                        ' is dropped and the last four digits are split into two dotted pairs.
                        If (Rubrica.Length = 13) Then 'repor para o SNC-AP pois está com 0501M51
                            Dim restoRubrica As String = Right(Rubrica, 4)
                            Rubrica = Left(Rubrica, 8) & "." & Left(restoRubrica, 2) & "." & Right(restoRubrica, 2)
                        End If

                        ' The dictionary is loaded for every year from 2021, but the rubric
                        ' conversion is applied only when AnoAtual is exactly 2021.
                        If (dicRubrica2020_2021.ContainsKey(Rubrica) AndAlso AnoAtual = 2021) Then
                            Dim Rubconv As String = dicRubrica2020_2021(Rubrica)
                            rowNova("Rubrica") = RubConv
                            Rubrica = RubConv
                        End If
                        Dim pk_Orcamento As Integer = row.Try(Of Integer)("PK_OrcamentoReceita", 0)

                        ' Rows that end up with the same budget ID, funding source and rubric
                        ' after conversion are summed into the first such row, rounded to 2
                        ' decimals. Example: 120.5 and 79.5 under one key leave a single row of
                        ' 200. Only the first row's other columns survive.
                        Dim CHAVE As String = pk_Orcamento & "#" & FF & "#" & Rubrica
                        If (dicMerge.ContainsKey(CHAVE) = False) Then
                            dicMerge.Add(CHAVE, rowNova)
                        Else
                            Dim oRow As DataRow = dicMerge(CHAVE)
                            Dim VAlorJa As Double = oRow("ValorOrcamentado")
                            Dim novoValor As Double = UtilService.Arredonda(nVAlor + VAlorJa, 2)
                            oRow("ValorOrcamentado") = novoValor

                        End If

                    Next
                    ' The merged rows replace the original contents of TableAA, so all later
                    ' Select calls see one row per key.
                    dtAA.AcceptChanges()
                    TableAA.Rows.Clear()
                    For Each chave As String In dicMerge.Keys
                        Dim row As DataRow = dicMerge(chave)
                        TableAA.Rows.Add(row.ItemArray)
                    Next
                    TableAA.AcceptChanges()
                    dtAA.Clear()
                    lstIDsOrcamentoAA = TableAA.ColumnAsList(Of Integer)(E_OrcamentoReceita.PK_OrcamentoReceitaColumn.ColumnName).Distinct.ToList()


                End If

                ' Each iteration handles one previous-year budget header, which maps to one
                ' current-year funding source.
                For Each lstIDOrcamentoAA_2018 As Integer In lstIDsOrcamentoAA

                    Dim txtFF As String
                    Dim linhasOrcament As DataRow() = TableAA.Select("PK_OrcamentoReceita = " & lstIDOrcamentoAA_2018 & "")
                    ' Funding source and classification key are read from the first row only. All
                    ' rows of a header share that header's funding source.
                    txtFF = linhasOrcament(0).Try(Of String)("NumFonteFinanciamento", "0")
                    PBar.ReportProgress(linhaPROGRESSO, "", "A verificar Fonte Financiamento '" & txtFF & "'")


                    ' The sign of this first-row key decides, for every row of the header, whether
                    ' the key is reused as is or looked up by rubric.
                    Dim pk_ClassificacaoEstadoAA As Integer = linhasOrcament(0).Try(Of Integer)("PK_ReceitaEstado", 0)
                    ' Resolves the funding source number to its current-year key. This key selects
                    ' the current-year lines and becomes the dictionary key for saving.
                    Dim pk_ClassificacaoEstado As Integer = oSrvT.GetPKFonteFinanciamentoPeloNumero(AnoAtual, txtFF)

                    Dim lstLinhasOrcamento As List(Of DTOOrcamentoReceitaLinha) = GetLinhasOrcamentoReceita_2018(IDEscola, pk_ClassificacaoEstado, DataInicioAnoEconomico, DataInicioAnoEconomico, AnoAtual)
                    ' Any non-zero current-year line means the budget was already entered, so the
                    ' whole header is skipped to avoid overwriting it.
                    If (lstLinhasOrcamento.Exists(Function(x) x._ValorOrcamentado <> 0)) Then
                        linhaPROGRESSO += 1
                        Continue For
                    End If

                    For Each linhaExcel As DataRow In linhasOrcament

                        Dim pkClassificaoaAtual As Integer
                        Dim ValorMovimentoExcel As Double = linhaExcel.Try(Of Double)("ValorOrcamentado", 0)
                        Dim Classif As String = linhaExcel.Try(Of String)("Rubrica", "")

                        ' Negative keys have no per-year rubric table and are carried over
                        ' unchanged. Positive keys are looked up by rubric text in AnoAtual.
                        If (pk_ClassificacaoEstadoAA < 0) Then
                            pkClassificaoaAtual = pk_ClassificacaoEstadoAA
                        Else
                            pkClassificaoaAtual = oSrvT.GetPKRubricaReceitaEstado(AnoAtual, pk_ClassificacaoEstado, Classif)
                        End If

                        ' From 2019, a rubric with no direct match is looked up by its
                        ' _RubricaParaPAA_ form, then tried as _RubricaParaMenus and finally as
                        ' _RubricaParaGuia. Classif takes the last form tried, so line matching
                        ' below uses it.
                        If (pk_ClassificacaoEstadoAA > 0 AndAlso pkClassificaoaAtual = 0 AndAlso AnoAtual >= 2019) Then
                            Dim result = lstRubricas2019.FirstOrDefault(Function(x) x._RubricaParaPAA_.Equals(Classif))
                            If result IsNot Nothing Then
                                pkClassificaoaAtual = oSrvT.GetPKRubricaReceitaEstado(AnoAtual, pk_ClassificacaoEstado, result._RubricaParaMenus)
                                Classif = result._RubricaParaMenus
                                If (pkClassificaoaAtual = 0) Then

                                    pkClassificaoaAtual = oSrvT.GetPKRubricaReceitaEstado(AnoAtual, pk_ClassificacaoEstado, result._RubricaParaGuia)
                                    Classif = result._RubricaParaGuia
                                End If


                            End If
                        End If

                        ' Rows still unmapped are dropped without adding an error message.
                        If (pkClassificaoaAtual = 0) Then
                            'Necessário juntar as rubricas e ver se não estão repetidas no Balancete de ANo Anterior no update rerroativo
                            Continue For
                        End If

                        ' Matches the current-year line by exact rubric text. A row without a
                        ' matching line is ignored.
                        Dim oLinha As DTOOrcamentoReceitaLinha = lstLinhasOrcamento.FirstOrDefault(Function(x) x._RubricaLinha.Equals(Classif))

                        If (oLinha IsNot Nothing) Then

                            ' Generates the initial entries into the line's own
                            ' _RegistosPOCInicial list before its value is set.
                            CreateLancamentosPOCOrcamentoReceitaInicial_2018(DataMovimento, ValorMovimentoExcel, txtFF, pkClassificaoaAtual, Classif, oLinha._RegistosPOCInicial)
                            oLinha._ValorOrcamentado = ValorMovimentoExcel
                            Dim lstcontas = oLinha._RegistosPOCInicial.Select(Function(x) x._ContaPOC).Distinct.ToList()
                            ' The accounts of the new entries are checked against the target
                            ' year's chart. On failure the message is recorded, entries with a key
                            ' of 0 or less are removed, and the value is reset to 0, so the line
                            ' no longer counts towards saving.
                            Dim lstcontasInvalidas = (New ValidacaoService).CheckContasPocValidas(AnoAtual, lstcontas)
                            If (lstcontasInvalidas.Count > 0) Then
                                Dim msg As String = "Fonte Financiamento '" & txtFF & "' Classificação '" & Classif & "' " & vbCrLf & "Contas Inválidas: " & vbCrLf & String.Join(vbCrLf, lstcontasInvalidas)
                                lstErros.Add(msg)
                                oLinha._RegistosPOCInicial.RemoveAll(Function(x) x._PKLancamentoConta <= 0)
                                oLinha._ValorOrcamentado = 0
                            Else

                            End If

                        Else

                        End If


                    Next

                    ' Only funding sources with at least one positive line are saved.
                    ' Dictionary.Add throws if two headers resolve to the same current-year
                    ' funding source key.
                    If (lstLinhasOrcamento.Exists(Function(x) x._ValorOrcamentado > 0)) Then
                        dicOrcamentoPorFF.Add(pk_ClassificacaoEstado, lstLinhasOrcamento)
                    End If
                    linhaPROGRESSO += 1
                Next


                ' Saving starts only after every header is processed, so an exception earlier in
                ' the loop leaves nothing saved.
                For Each FF As Integer In dicOrcamentoPorFF.Keys
                    oSrvOrc.SaveOrcamentoReceita(IDEscola, AnoAtual, FF, dicOrcamentoPorFF(FF), UtilizadorLOG)
                Next


                Return String.Join(vbCrLf, lstErros)
            End If

        End Function
        ''' <summary>
        ''' Builds one details entry per funding source of the year, with its lines covering 1
        ''' January to 31 December. pBar may be Nothing, and an empty funding source list returns an
        ''' empty result.
        ''' </summary>
        Public Function GetOrcamentoReceitaDetalhes(idEscola As Integer, anoEconomico As Integer, pBar As ProgressReporter) As List(Of DTOOrcamentoReceitaDetalhes)
            Dim lstRet = New List(Of DTOOrcamentoReceitaDetalhes)
            If Not IsNothing(pBar) Then
                pBar.SetMinMaxProgressBar(0, 100)
                pBar.ReportProgress(0, "", "A calcular...")
            End If

            Dim oSrv = New TabelasService
            Dim oSrvOrc = New OrcamentoService

            Dim lstFF As List(Of DTOFonteFinanciamento) = oSrv.GetListaFontesFinanciamento(anoEconomico, False)
            If lstFF.Count = 0 Then
                If Not IsNothing(pBar) Then pBar.ReportProgress(100, "", "")
                Return lstRet
            End If

            ' The extra step makes the final report at nTotal land after the last funding source,
            ' which reports lstFF.Count.
            Dim nTotal As Integer = lstFF.Count + 1
            If Not IsNothing(pBar) Then
                pBar.SetMinMaxProgressBar(0, nTotal)
            End If

            Dim DataInicio As DateTime = New DateTime(anoEconomico, 1, 1)
            Dim DataFim As DateTime = New DateTime(anoEconomico, 12, 31)

            Dim nItem As Integer = 0
            For Each FF As DTOFonteFinanciamento In lstFF
                Dim LinhasOrcamento As List(Of DTOOrcamentoReceitaLinha) = oSrvOrc.GetLinhasOrcamentoReceita(idEscola, FF.PK_FonteFinanciamento, DataInicio, DataFim, False, anoEconomico)
                lstRet.Add(New DTOOrcamentoReceitaDetalhes(FF, LinhasOrcamento))
                nItem = nItem + 1
                If Not IsNothing(pBar) Then
                    pBar.ReportProgress(nItem, "", "Processados {0} de {1}".FormatWith(nItem, lstFF.Count))
                End If
            Next

            If Not IsNothing(pBar) Then pBar.ReportProgress(nTotal, "", "")
            Return lstRet

        End Function
        ''' <summary>
        ''' Returns requisitioned amounts accumulated by CriaRequisitadoOrcamento. With pessoal set,
        ''' the source is the balance sheet of the last saved month; otherwise it is the paid rows
        ''' of the funds requisition map.
        ''' </summary>
        Private Function GetDicValoresRequisitadoOrcamento(idEscola As Integer, anoEconomico As Integer, pessoal As Boolean) As Dictionary(Of String, Double)
            Dim dicRet As New Dictionary(Of String, Double)
            If (pessoal) Then
                Dim dicRubricaNova_Antiga As New Dictionary(Of String, String)
                Dim oSrvB As New BalanceteService
                ' A result of 0 means no month is saved, and the dictionary is returned empty.
                Dim ultimoMes As Integer = oSrvB.GetUltimoMesGravadoBalancete(idEscola, anoEconomico)
                If (ultimoMes > 0) Then
                    Dim SaseSrv As New SaseService
                    Dim temGalmelioASE As Boolean = SaseSrv.checkTemGalmelioASE
                    Dim ListaBalancete As List(Of DTOBalancete) = oSrvB.GetBalancete(idEscola, anoEconomico, ultimoMes, False, temGalmelioASE)
                    If (ListaBalancete.Count > 0) Then
                        Dim oSrvVenc As New VencimentosService
                        ' The mapping is inverted to go from the retroactive rubric back to the
                        ' yearly one. When several rubrics share a retroactive one, the first
                        ' encountered wins.
                        Dim dicRubAno_RubRetro As Dictionary(Of String, String) = oSrvVenc.GetRubricaAno_RubricaRetroativo()
                        For Each Rubrica As String In dicRubAno_RubRetro.Keys
                            Dim RubricaAntiga As String = dicRubAno_RubRetro(Rubrica)
                            If (dicRubricaNova_Antiga.ContainsKey(RubricaAntiga) = False) Then
                                dicRubricaNova_Antiga.Add(RubricaAntiga, Rubrica)
                            End If
                        Next
                        For Each oBal As DTOBalancete In ListaBalancete
                            ' Only rubrics starting with "01" are considered.
                            If oBal.Nome_Rubrica.StartsWith("01") = False Then
                                Continue For
                            End If
                            Dim RUBRICA_AA As String = oBal.Nome_Rubrica.Replace(".", "")
                            Dim rb As String = RUBRICA_AA
                            If (dicRubricaNova_Antiga.ContainsKey(rb)) Then
                                RUBRICA_AA = dicRubricaNova_Antiga(rb)
                            End If
                            ' The space check is made on the stripped original rb, but the insert
                            ' applies to the possibly mapped value. Example: "01010401" becomes
                            ' "010104 01". Insert throws if the text is shorter than 6 characters.
                            Dim ESPACO_INDEX As Integer = rb.IndexOf(" ")
                            If (ESPACO_INDEX <> 6) Then
                                RUBRICA_AA = RUBRICA_AA.Insert(6, " ")
                            End If
                            Dim SaldoTr As Double = oBal.Saldo_Transitar
                            DTOOrcamentoDespesaDetalhes.CriaRequisitadoOrcamento(oBal.Nome_FonteFinanc, RUBRICA_AA, "192", SaldoTr, dicRet)

                        Next
                    End If
                End If
            Else

                Dim tblReq As DataTable
                Dim impSrv As New ImpressoesService

                ' From 2023 a different map query is used, and classification keys are then
                ' remapped to the current year.
                If anoEconomico >= 2023 Then
                    tblReq = impSrv.GetReqFundosMapaC022_2023(idEscola, anoEconomico)
                Else
                    tblReq = impSrv.GetReqFundosMapaC022(idEscola, anoEconomico)
                End If


                ' Maps previous-year classification keys to current-year ones. It stays empty
                ' before 2023 or when the map has no rows, so keys then pass through unchanged.
                Dim dicClassifAAClassif As New Dictionary(Of Integer, Integer)
                If tblReq.Rows.Count > 0 Then
                    If (anoEconomico >= 2023) Then
                        Dim ClassificacaoEconomicaSrv As New ClassificacaoEconomicaService
                        dicClassifAAClassif = ClassificacaoEconomicaSrv.GetDicPkRelacaoAnoAA_Classif(idEscola, anoEconomico)
                    End If

                End If

                ' Only requisitions with a payment date contribute amounts.
                Dim LinhasComPagamento As DataRow() = tblReq.Select("DataPagamento is not NULL")
                For Each Row As DataRow In LinhasComPagamento
                    Dim Fonte As Integer = Row.Try(Of Integer)("FK_FonteFinanciamento", 0)
                    Dim Classif As Integer = Row.Try(Of Integer)("FK_RubricaContabilidade", 0)
                    Dim ativ As String = Row.Try(Of String)("FK_Atividade", "0")
                    Dim valor As Double = Row.Try(Of Double)("Valor", 0)
                    If (dicClassifAAClassif.ContainsKey(Classif)) Then
                        Classif = dicClassifAAClassif(Classif)
                    End If
                    DTOOrcamentoDespesaDetalhes.CriaRequisitadoOrcamento(Fonte, Classif, ativ, valor, dicRet)

                Next

            End If

            Return dicRet

        End Function


    End Class
End Namespace
