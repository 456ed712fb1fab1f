' Fills a Word template with budget and cash-flow report content. Each routine finds the paragraph
' whose whole text is a placeholder tag, inserts a table or chart built from the given data right
' after it, and then clears the tag text. Tables come from CriaTabela and charts from the Charts
' helpers, while inline tags are filled with d.ReplaceText using "n"-formatted numbers. The
' routines share only the DocX instance and need no call order, but each one returns without
' touching the document when its placeholder is absent.
Imports System.IO
Imports Xceed.Words.NET
Imports System.Drawing
Imports ContabilidadeDAL.DAL.FluxosCaixa2018Service


Namespace DAL
    Partial Public Class RelatorioCGservice

#Region "RelatorioOrcamento"

        ''' <summary>
        ''' Builds a four-column table for the seven DFC rubric types, with each matching row
        ''' followed by its SubLinhas. FindAll keeps the order of lst, not the order of itens.
        ''' </summary>
        Private Sub PreencheValoresFluxoCaixa(d As DocX, lst As List(Of FluxosCaixa2018Service.Dados), ano As Integer)
            ' The match is on the paragraph's entire text, so the tag must stand alone in its own
            ' paragraph.
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_Fluxos_De_Caixa>")
            ' Leaving here also skips the three DFCX text tags below, which then stay unreplaced
            ' in the document.
            If p Is Nothing Then Exit Sub
            Dim tabDados As New List(Of String())
            Dim itens = {TipoItem.Rub_DFC37, TipoItem.Rub_DFC38, TipoItem.Rub_DFC39, TipoItem.Rub_DFC40, TipoItem.Rub_DFC41, TipoItem.Rub_DFC42, TipoItem.Rub_DFC43}
            Dim rubricas = lst.FindAll(Function(o) itens.Contains(o.Linha.Tipo))

            ' The header shows the current and previous year; for example, ano 2019 gives "2019"
            ' and "2018", matching the ValorNstr and ValorN1str columns.
            tabDados.Add({"Rubricas", "Notas", ano.ToString, (ano - 1).ToString})
            For Each l In rubricas
                tabDados.Add({l.Linha.Descricao, l.Linha.Notas, l.Linha.ValorNstr, l.Linha.ValorN1str})
                For Each res In l.SubLinhas
                    tabDados.Add({res.Descricao, res.Notas, res.ValorNstr, res.ValorN1str})
                Next
            Next
            Dim tab = CriaTabela(d, tabDados, AutoFit.Contents)
            For Each l As Row In tab.Rows
                ' Every cell, the header included, gets 8-point text. Columns 2 and 3 hold the two
                ' year values, so they are right-aligned.
                For a = 0 To l.Cells.Count - 1
                    l.Cells(a).Paragraphs(0).FontSize(8)
                    If a >= 2 Then
                        l.Cells(a).Paragraphs(0).Alignment = Alignment.right
                    End If
                Next
            Next
            p.InsertTableAfterSelf(tab)
            ' Removes the tag text from index 0 onward, leaving an empty paragraph above the
            ' inserted table.
            p.RemoveText(0)

            Dim gps As New UtilService
            Dim valor As Tuple(Of Double, Double)
            ' Only Item1, the current-year value, is used for these tags; Item2 is ignored.
            valor = GetValoresFluxosCaixa(lst, TipoItem.SaldoGer_SaldoGerenciaAnterior)
            ' The "descritivo" tag receives the value passed through PorExtensoEuros, and the
            ' "valor" tag receives it formatted with "n".
            d.ReplaceText("<DFCXSIdescritivo>", gps.PorExtensoEuros(valor.Item1))
            d.ReplaceText("<DFCXSIvalor>", valor.Item1.ToString("n"))

            valor = GetValoresFluxosCaixa(lst, TipoItem.SaldoGer_SaldoGerenciaSeguinte)
            d.ReplaceText("<DFCXSFdescritivo>", gps.PorExtensoEuros(valor.Item1))
            d.ReplaceText("<DFCXSFvalor>", valor.Item1.ToString("n"))

            valor = GetValoresFluxosCaixa(lst, TipoItem.ConciliacaoCaixaEquivalentesSaldoGerencia)
            d.ReplaceText("<DFCXConcdescritivo>", gps.PorExtensoEuros(valor.Item1))
            d.ReplaceText("<DFCXConcvalor>", valor.Item1.ToString("n"))

        End Sub
        ''' <summary>
        ''' Returns ValorN and ValorN1 of the first row whose Linha.Tipo equals linha. If no row
        ''' matches it returns (0, 0), so a missing row prints as zero instead of failing.
        ''' </summary>
        Private Function GetValoresFluxosCaixa(lst As List(Of FluxosCaixa2018Service.Dados), linha As TipoItem) As Tuple(Of Double, Double)
            Dim dados = lst.Find(Function(o) o.Linha.Tipo = linha)
            If dados Is Nothing Then Return Tuple.Create(0.00, 0.00)

            Return Tuple.Create(dados.Linha.ValorN, dados.Linha.ValorN1)

        End Function
        ''' <summary>
        ''' Builds the overall budget table and a difference row. Keys are matched case-sensitively
        ''' on "Receita" or "Despesa"; for example, Receita 1000 and Despesa 800 give Diferença
        ''' "200.00€" (the separators depend on culture).
        ''' </summary>
        Private Sub PreencheTabelaOrcamentoGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Orcamento_Geral>")

            If p Is Nothing Then Exit Sub

            Dim dict As New Dictionary(Of String, String)
            Dim valorRec As Double = 0
            Dim valorDesp As Double = 0

            ' Header entry pairing the "Orçamento" label with the "Valor" column.
            dict("Orçamento") = "Valor"

            For Each key In dictDados.Keys
                ' VB Replace removes every occurrence of the prefix, so "Orçamento da Receita"
                ' becomes "da Receita".
                Dim k = Replace(key, "Orçamento ", "")

                Dim valor As Double = dictDados(key)
                If k.Contains("Receita") Then
                    valorRec += valor
                ElseIf k.Contains("Despesa") Then
                    valorDesp += valor
                End If

                ' If two keys reduce to the same label, the table keeps only the later value, but
                ' both values still count in the totals.
                dict(k) = valor.ToString("n") & "€"
            Next

            ' Written last, so it overwrites any data key that was itself "Diferença".
            dict("Diferença") = (valorRec - valorDesp).ToString("n") & "€"

            Dim tab As Table = CriaTabela(d, dict)
            For Each l As Row In tab.Rows
                ' Assumes a two-column table and right-aligns the value column.
                l.Cells(1).Paragraphs(0).Alignment = Alignment.right
            Next

            p.InsertTableAfterSelf(tab)
            p.RemoveText(0)

        End Sub
        Private Sub PreencheGraficoOrcamentoGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Orcamento_Geral>")
            If p Is Nothing Then Exit Sub

            Dim values As New List(Of Charts.Atributos)()

            ' The indexer throws KeyNotFoundException if either key is missing; only the
            ' placeholder check guards this method.
            Dim dv As Double = dictDados("Orçamento da Receita")
            Dim df As Double = dictDados("Orçamento da Despesa")

            ' Each bar series holds one point with an empty category, so the series name becomes
            ' the legend label that tells the bars apart.
            Dim ch1 As New Charts.ChartData("", dv)
            values.Add(New Charts.Atributos({ch1}.ToList, Nothing, "Orçamento da Receita"))

            Dim ch2 As New Charts.ChartData("", df)
            values.Add(New Charts.Atributos({ch2}.ToList, Nothing, "Orçamento da Despesa"))

            Dim chart1 As BarChart = Charts.CriaBarChart(values)

            d.InsertChartAfterParagraph(chart1, p)
            p.RemoveText(0)

        End Sub
        ''' <summary>
        ''' Same two-bar pattern as the budget chart, here comparing the "Liquidação" and
        ''' "Recebimento" entries, which must both exist.
        ''' </summary>
        Private Sub PreencheGraficoReceitaGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Orcamento_Receita_geral>")
            If p Is Nothing Then Exit Sub

            Dim values As New List(Of Charts.Atributos)()

            Dim dv As Double = dictDados("Liquidação")
            Dim df As Double = dictDados("Recebimento")

            Dim ch1 As New Charts.ChartData("", dv)
            values.Add(New Charts.Atributos({ch1}.ToList, Nothing, "Liquidação"))

            Dim ch2 As New Charts.ChartData("", df)
            values.Add(New Charts.Atributos({ch2}.ToList, Nothing, "Recebimento"))

            Dim chart1 As BarChart = Charts.CriaBarChart(values)

            d.InsertChartAfterParagraph(chart1, p)
            p.RemoveText(0)

        End Sub
        ''' <summary>
        ''' Keys containing "Recebimento" add to valorRec and keys containing "Liquidação" add to
        ''' valorDesp. Diferença is liquidação minus recebimento; for example, 500 and 300 give
        ''' "200.00€".
        ''' </summary>
        Private Sub PreencheTabelaReceitaGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Orcamento_Receita_geral>")

            If p Is Nothing Then Exit Sub

            Dim dict As New Dictionary(Of String, String)
            Dim valorRec As Double = 0
            Dim valorDesp As Double = 0

            ' An empty-string key labels the header row, so a data key of "" would overwrite it.
            dict("") = "Valor"

            For Each k In dictDados.Keys
                Dim valor As Double = dictDados(k)
                If k.Contains("Recebimento") Then
                    valorRec += valor
                ElseIf k.Contains("Liquidação") Then
                    valorDesp += valor
                End If
                dict(k) = valor.ToString("n") & "€"
            Next

            dict("Diferença") = (valorDesp - valorRec).ToString("n") & "€"

            Dim tab As Table = CriaTabela(d, dict)
            For Each l As Row In tab.Rows
                l.Cells(1).Paragraphs(0).Alignment = Alignment.right
            Next

            p.InsertTableAfterSelf(tab)
            p.RemoveText(0)
            ' The receitas total tag receives the summed Recebimento amount, with a € suffix.
            d.ReplaceText("<TotalReceitas_geral>", valorRec.ToString("n") & "€")
        End Sub

        ''' <summary>
        ''' Lists every entry, but only keys containing "Pagamento" count toward the total written
        ''' to the tag, and that total has no € suffix.
        ''' </summary>
        Private Sub PreencheTabelaDespesaGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Despesa_geral>")

            If p Is Nothing Then Exit Sub

            Dim dict As New Dictionary(Of String, String)
            Dim valor As Double = 0

            dict("") = "Valor"

            For Each k In dictDados.Keys

                Dim Val As Double = dictDados(k)
                If k.Contains("Pagamento") Then
                    valor += Val
                End If

                dict(k) = Val.ToString("n") & "€"

            Next

            Dim tab As Table = CriaTabela(d, dict)

            For Each l As Row In tab.Rows
                l.Cells(1).Paragraphs(0).Alignment = Alignment.right
            Next

            p.InsertTableAfterSelf(tab)
            p.RemoveText(0)

            d.ReplaceText("<Totaldespesas_geral>", valor.ToString("n"))

        End Sub

        ''' <summary>
        ''' For each key, adds one single-point bar series and one pie slice, both labelled with a
        ''' short form of the key.
        ''' </summary>
        Private Sub PreencheGraficoDespesaGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Despesa_geral>")
            If p Is Nothing Then Exit Sub

            Dim values As New List(Of Charts.Atributos)()
            Dim dataPie As New List(Of Charts.ChartData)


            For Each k In dictDados.Keys
                Dim d2 = ""
                Select Case k
                    Case "Orçamento Despesa"
                        d2 = "Desp."
                    Case "Cabimento"
                        d2 = "Cab."
                    Case "Compromisso"
                        d2 = "Comp."
                    Case "Obrigação"
                        d2 = "Obr."
                    Case "Pagamento"
                        d2 = "Pag."
                    ' Keys not listed keep an empty label, so their bar and slice appear
                    ' unlabelled.
                    Case Else

                End Select
                Dim v As Double = dictDados(k)
                Dim ch1 As New Charts.ChartData("", v)
                values.Add(New Charts.Atributos({ch1}.ToList, Nothing, d2))
                dataPie.Add(New Charts.ChartData(d2, v))
            Next

            Dim chart1 As BarChart = Charts.CriaBarChart(values)
            Dim pieChart = Charts.CriaPieChart(dataPie, "")

            ' Both charts are inserted after the same paragraph p, so the order of these two calls
            ' decides which chart sits nearer the placeholder.
            d.InsertChartAfterParagraph(chart1, p)
            d.InsertChartAfterParagraph(pieChart, p)

            p.RemoveText(0)

        End Sub
        ''' <summary>
        ''' Same bar-and-pie pattern as the expense chart, but labels use the dictionary keys
        ''' unchanged.
        ''' </summary>
        Private Sub PreencheGraficoSaldoGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Saldo_geral>")
            If p Is Nothing Then Exit Sub

            Dim values As New List(Of Charts.Atributos)()
            Dim dataPie As New List(Of Charts.ChartData)

            For Each k In dictDados.Keys
                Dim v As Double = dictDados(k)
                Dim ch1 As New Charts.ChartData("", v)
                values.Add(New Charts.Atributos({ch1}.ToList, Nothing, k))
                dataPie.Add(New Charts.ChartData(k, v))
            Next
            Dim chart1 As BarChart = Charts.CriaBarChart(values)
            Dim pieChart = Charts.CriaPieChart(dataPie, "")

            d.InsertChartAfterParagraph(chart1, p)
            d.InsertChartAfterParagraph(pieChart, p)
            p.RemoveText(0)

        End Sub

        ''' <summary>
        ''' Lists each balance entry, showing the "Receita" key under the label "Requisitado".
        ''' </summary>
        Private Sub PreencheTabelaSaldoGeral(d As DocX, dictDados As Dictionary(Of String, Double))
            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Saldo_geral>")

            If p Is Nothing Then Exit Sub
            Dim dict As New Dictionary(Of String, String)

            dict("") = "Valor"

            For Each k In dictDados.Keys
                Dim valor As Double = dictDados(k)
                Dim saldo = k
                If k = "Receita" Then saldo = "Requisitado"
                dict(saldo) = valor.ToString("n") & "€"

            Next

            Dim tab As Table = CriaTabela(d, dict)

            For Each l As Row In tab.Rows
                l.Cells(1).Paragraphs(0).Alignment = Alignment.right
            Next
            p.InsertTableAfterSelf(tab)
            p.RemoveText(0)

            Dim vg As Double = 0
            Dim vp As Double = 0
            ' The totals read the exact keys "Receita" and "Despesa", defaulting to 0 when absent,
            ' so the tags are still replaced.
            If dictDados.ContainsKey("Receita") Then vg = dictDados("Receita")
            If dictDados.ContainsKey("Despesa") Then vp = dictDados("Despesa")
            d.ReplaceText("<TotalReceitas_saldo>", vg.ToString("n"))
            d.ReplaceText("<Totaldespesas_saldo>", vp.ToString("n"))

        End Sub

#End Region

    End Class
End Namespace
