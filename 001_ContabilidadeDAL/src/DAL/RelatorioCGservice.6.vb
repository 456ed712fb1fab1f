' Fills a report document built with the Xceed DocX library: each method finds a paragraph whose
' whole text is a marker, puts a table built from the given rows after it and clears the marker,
' then replaces text tags with amounts. Each amount is written twice, once in words through
' UtilService.PorExtensoEuros and once with the "n" number format. The rows passed to CriaTabela
' are string arrays with the header row first. The small Get helpers look up one row by its code
' and return zeros when it is missing.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports GalmelioDAL.DAL
Imports SubSonic
Imports System.IO
Imports Xceed.Words.NET
Imports GalmelioServices

Namespace DAL
Partial Public Class RelatorioCGservice

    ''' <summary>
    ''' Builds the income statement table from lst, then writes the totals of accounts starting with
    ''' 7 and 6 and the net result into their tags.
    ''' </summary>
    Private Sub PreencheTabelaDemonstracaoResultados(d As DocX, lst As List(Of SNCMapaDemoResultadosService.Dados), lstBal13 As List(Of DTOBalancetePOC), ano As Integer)

        ' Matches only a paragraph whose entire text is the marker, so a marker with other text
        ' around it is not found.
        Dim par = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_Demontracao_Resultados>")

        ' Returning here also skips every ReplaceText below, so a document without the table
        ' marker keeps its Blc tags untouched.
        If par Is Nothing Then
            Exit Sub
        End If

        Dim lstTabela As New List(Of String())
        ' The year columns are the current and previous year, e.g. ano = 2023 gives headers "2023"
        ' and "2022".
        lstTabela.Add(New String() {"Rendimentos e Gastos", "Notas", ano.ToString(), (ano - 1).ToString()})

        For Each c In lst
            ' "n" formats with group separators and two decimals in the current culture, e.g.
            ' 1234.5 gives "1,234.50" under an English culture.
            lstTabela.Add(New String() {c.RendimentosGastos, c.Notas, c.PeriodoN.ToString("n"), c.PeriodoN1.ToString("n")})
        Next

        Dim tbl As Table = CriaTabela(d, lstTabela, AutoFit.Contents)

        For Each r In tbl.Rows
            For j = 0 To r.Cells.Count - 1
                ' Each cell's first paragraph is styled, so every cell created by CriaTabela needs
                ' at least one paragraph.
                r.Cells(j).Paragraphs(0).FontSize(6)
                ' Only columns 2 and 3, the two period amounts, are right-aligned; the description
                ' and notes stay left.
                If j >= 2 Then r.Cells(j).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        ' The table goes in after the marker before the marker text is cleared, so the paragraph
        ' is still the anchor when the table is inserted.
        par.InsertTableAfterSelf(tbl)
        ' Removes the text from position 0 to the end, leaving an empty paragraph where the marker
        ' was.
        par.RemoveText(0, False)


        Dim li As UtilService = New UtilService

        'DRvalor
        Dim lstCont As List(Of DTOBalancetePOC) = lstBal13.FindAll(Function(x) x._ContaPoc.StartsWith("7"))
        Dim total As Double

        ' Accounts starting with 7 are summed as credit minus debit, e.g. credit 1000 and debit
        ' 200 on one account plus credit 50 on another gives 850; the sum goes through Arredonda
        ' with 2 before it is written.
        total = UtilService.Arredonda(lstCont.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)

        d.ReplaceText("<BlcDRdescritivo>", li.PorExtensoEuros(total))
        d.ReplaceText("<BlcDRvalor>", total.ToString("n"))


        'DRvalorGastos
        lstCont = lstBal13.FindAll(Function(x) x._ContaPoc.StartsWith("6"))

        Dim totalGastos As Double

        ' Accounts starting with 6 use the opposite sign, debit minus credit, so both totals come
        ' out positive in the usual case.
        totalGastos = UtilService.Arredonda(lstCont.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)

        d.ReplaceText("<BlcDRdescritivoGastos>", li.PorExtensoEuros(totalGastos))
        d.ReplaceText("<BlcDRvalorGastos>", totalGastos.ToString("n"))

        'resultado liq do periodo

        Dim t As Tuple(Of Double, Double) = GetValoresDR(lst, SNCMapaDemoResultadosService.DescricaoLinha.ResultLiquidoPeriodo)

        ' Only Item1, the current period, is written; the previous period value is not used here.
        d.ReplaceText("<BlcDRdescritivoResulLiq>", li.PorExtensoEuros(t.Item1))
        d.ReplaceText("<BlcDRvalorResulLiq>", t.Item1.ToString("n"))

    End Sub
    ''' <summary>
    ''' Returns the current and previous period of the first row whose CodDescricaoLinha equals the
    ''' line's Codigo.
    ''' </summary>
    Private Function GetValoresDR(lst As List(Of SNCMapaDemoResultadosService.Dados), linha As SNCMapaDemoResultadosService.DescricaoLinha) As Tuple(Of Double, Double)

        Dim l As SNCMapaDemoResultadosService.Dados

        l = lst.Find(Function(x) x.CodDescricaoLinha = linha.Codigo)


        If l Is Nothing Then
            ' A missing line yields (0, 0), so its tags show zero instead of staying in the
            ' document.
            Return System.Tuple.Create(Of Double, Double)(0, 0)
        Else
            Return System.Tuple.Create(Of Double, Double)(l.PeriodoN, l.PeriodoN1)
        End If

    End Function

    ''' <summary>
    ''' Builds the table of changes in equity, then writes the closing equity total from the Total_6
    ''' row.
    ''' </summary>
    Private Sub PreencheTabelaDemoAlterPatrLiquido(d As DocX, lst As List(Of DTODemoAlteracoesPatrimonioLiquido))

        Dim par = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_Demonstra_alt_patr_liquido>")

        If par Is Nothing Then
            Exit Sub
        End If

        Dim lstTabela As New List(Of String())
        ' The 15 header columns line up one to one with the 15 values added for each row below.
        lstTabela.Add(New String() {"Descrição", "Notas", "Capital/património subscrito", "Ações (cotas) próprias",
                                    "Outros instrumentos de capital próprio", "prémios de emissão", "Reservas",
                                    "Resultados transitados", "Ajustamentos em ativos financeiros",
                                    "Excedentes de revalorização", "Outras variações no património liquido",
                                    "Resultado liquido do periodo", "TOTAL", "Interesses que não controlam", "Total do património liquido"})

        For Each c In lst
            lstTabela.Add(New String() {c.Descricao, c.Notas, c.CapitalPatrimonioSubscrito.ToString("n"),
                                        c.AcoesQuotasProprias.ToString("n"), c.OutrosInstrumentosCapitalProprio.ToString("n"),
                                        c.PremiosEmissao.ToString("n"), c.Reservas.ToString("n"),
                                        c.ResultadosTransitado.ToString("n"), c.AjustamentosAtivosFinanceiros.ToString("n"),
                                        c.ExcedentesRevalorizacao.ToString("n"), c.OutrasVariacoesPatrimonioLiquido.ToString("n"),
                                        c.ResultadoLiquidoPeriodo.ToString("n"), c.Total.ToString("n"),
                                        c.InteressesQueNaoControlam.ToString("n"), c.TotalPatrimonioLiquido.ToString("n")})
        Next

        Dim tbl As Table = CriaTabela(d, lstTabela, AutoFit.Contents)

        For Each r In tbl.Rows
            For j = 0 To r.Cells.Count - 1
                ' Font size 5 is smaller than in the other tables, to fit the 15 columns.
                r.Cells(j).Paragraphs(0).FontSize(5)
                If j >= 2 Then r.Cells(j).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        par.InsertTableAfterSelf(tbl)
        par.RemoveText(0, False)


        ' The closing position comes from the first row identified as Total_6, using its
        ' TotalPatrimonioLiquido column.
        Dim linhaTotal As DTODemoAlteracoesPatrimonioLiquido = lst.Find(Function(x) x.TipoIdent = DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_6)

        ' If there is no such row, the PosFimPeriodo tags are left as they are.
        If Not linhaTotal Is Nothing Then

            Dim li As UtilService = New UtilService

            d.ReplaceText("<PosFimPeriodoDesc>", li.PorExtensoEuros(linhaTotal.TotalPatrimonioLiquido))
            d.ReplaceText("<PosFimPeriodo>", linhaTotal.TotalPatrimonioLiquido.ToString("n"))

        End If

    End Sub

    ''' <summary>
    ''' Builds the budget performance receipts table, then writes receipts, expenses, third-party
    ''' fund flows and the balance for the following period.
    ''' </summary>
    Private Sub PreencheTabelaDempOrcamental(d As DocX, lst As List(Of DTODesempenhoOrcamental), ano As Integer)

        Dim lstDados As List(Of DTODesempenhoOrcamental)

        ' Only rows whose TipoReceitaDespesa is Nenhum go into the table.
        lstDados = lst.FindAll(Function(x) x.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Nenhum)

        Dim par = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_Desempenho_Orçamental_Recebimentos>")

        If par Is Nothing Then
            Exit Sub
        End If

        Dim lstTabela As New List(Of String())
        ' Eight columns: description, the five source columns, the current total and the previous
        ' year's total headed by ano - 1.
        lstTabela.Add(New String() {"Rubrica Recebimentos", "RP", "RG", "UE", "EMPR", "Fundos Alheiros", "Total", (ano - 1).ToString()})

        For Each c In lstDados
            lstTabela.Add(New String() {c.Descricao, c.RP.ToString("n"), c.RG.ToString("n"), c.UE.ToString("n"),
                                        c.EMPR.ToString("n"), c.FundosAlheios.ToString("n"), c.Total.ToString("n"), c.TotalAnoAnterior.ToString("n")})


        Next

        Dim tbl As Table = CriaTabela(d, lstTabela, AutoFit.Contents)

        For Each r In tbl.Rows
            For j = 0 To r.Cells.Count - 1
                r.Cells(j).Paragraphs(0).FontSize(6)
                ' Every column after the description is right-aligned.
                If j >= 1 Then r.Cells(j).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        par.InsertTableAfterSelf(tbl)
        par.RemoveText(0, False)

        'recebimentos
        Dim li As UtilService = New UtilService

        ' The lookup searches the full list but applies the same Nenhum filter, so it finds rows
        ' that appear in the table.
        Dim t As Tuple(Of Double, Double) = GetValoresDesempenhoOrcamental(lst, DesempenhoOrcamentalService.CodRubrica.ReceitaTotal)

        d.ReplaceText("<DDORCRecdescritivo>", li.PorExtensoEuros(t.Item1))
        d.ReplaceText("<DDORCRecvalor>", t.Item1.ToString("n"))

        'despesas
        t = GetValoresDesempenhoOrcamental(lst, DesempenhoOrcamentalService.CodRubrica.DespesaTotal)
        d.ReplaceText("<DDORCDespdescritivo>", li.PorExtensoEuros(t.Item1))
        d.ReplaceText("<DDORCdespvalor>", t.Item1.ToString("n"))

        'recebimentos fundos alheios
        Dim td As Double

        ' For OperacoesTesourariaB and OperacoesTesourariaC only the FundosAlheios column is used,
        ' not the row total.
        td = GetValoresDesempenhoOrcamentalFundosAlheios(lst, DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaB)
        d.ReplaceText("<DDORCRecFAdescritivo>", li.PorExtensoEuros(td))
        d.ReplaceText("<DDORCRecFAvalor>", td.ToString("n"))

        'pagamentos fundos alheios
        td = GetValoresDesempenhoOrcamentalFundosAlheios(lst, DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaC)
        d.ReplaceText("<DDORCpagFAdescritivo>", li.PorExtensoEuros(td))
        d.ReplaceText("<DDORCPagFAvalor>", td.ToString("n"))

        'saldo gerencia seguinte
        t = GetValoresDesempenhoOrcamental(lst, DesempenhoOrcamentalService.CodRubrica.SaldoGerenciaSeguinte)

        d.ReplaceText("<DDORCsaldodescritivo>", li.PorExtensoEuros(t.Item1))
        d.ReplaceText("<DDORCsaldovalor>", t.Item1.ToString("n"))

    End Sub

    ''' <summary>
    ''' Matches a row's Codigo against the rubric's NomeReduzido among Nenhum rows and returns
    ''' (Total, TotalAnoAnterior), or (0, 0) when absent.
    ''' </summary>
    Private Function GetValoresDesempenhoOrcamental(lst As List(Of DTODesempenhoOrcamental), linha As DesempenhoOrcamentalService.CodRubrica) As Tuple(Of Double, Double)

        Dim l As DTODesempenhoOrcamental

        l = lst.Find(Function(x) x.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Nenhum AndAlso x.Codigo = linha.NomeReduzido)


        If l Is Nothing Then
            Return System.Tuple.Create(Of Double, Double)(0, 0)
        Else
            Return System.Tuple.Create(Of Double, Double)(l.Total, l.TotalAnoAnterior)
        End If

    End Function

    ''' <summary>
    ''' Same lookup as GetValoresDesempenhoOrcamental, but returns just the FundosAlheios amount.
    ''' </summary>
    Private Function GetValoresDesempenhoOrcamentalFundosAlheios(lst As List(Of DTODesempenhoOrcamental), linha As DesempenhoOrcamentalService.CodRubrica) As Double

        Dim l As DTODesempenhoOrcamental

        l = lst.Find(Function(x) x.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Nenhum AndAlso x.Codigo = linha.NomeReduzido)

        ' A missing row gives 0, so the fund tags are still replaced with zero.
        Return If(l Is Nothing, 0, l.FundosAlheios)

    End Function
    ''' <summary>
    ''' Copies any DataTable into the document at the given marker, with column names as the header
    ''' and each cell as text.
    ''' </summary>
    Private Sub PreencheTabelaDadosPessoal_TotalFuncionarios(d As DocX, dt As DataTable, tag As String)


        Dim par = d.Paragraphs.FirstOrDefault(Function(y) y.Text = tag)

        If par Is Nothing Then
            Exit Sub
        End If

        Dim lstTabela As New List(Of String())

        Dim lstColunas As New List(Of String)

        ' The header comes from the DataTable's column names in column order.
        For i = 0 To dt.Columns.Count - 1
            lstColunas.Add(dt.Columns(i).ColumnName)
        Next
        lstTabela.Add(lstColunas.ToArray)

        For Each linha As DataRow In dt.Rows

            lstColunas = New List(Of String)

            For j = 0 To linha.ItemArray.Length - 1

                ' Each cell value is converted to a string implicitly when added to the list.
                lstColunas.Add(linha(j))

            Next

            lstTabela.Add(lstColunas.ToArray)

        Next


        Dim tbl As Table = CriaTabela(d, lstTabela, AutoFit.Contents)

        For Each r In tbl.Rows
            For j = 0 To r.Cells.Count - 1
                r.Cells(j).Paragraphs(0).FontSize(8)
                ' Columns after the first are centred rather than right-aligned, unlike the
                ' monetary tables.
                If j >= 1 Then r.Cells(j).Paragraphs(0).Alignment = Alignment.center
            Next
        Next

        par.InsertTableAfterSelf(tbl)
        par.RemoveText(0, False)

    End Sub


End Class
End Namespace
