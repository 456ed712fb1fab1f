' Fills marker paragraphs in a DocX report template with budget, revenue and expense tables and
' bar charts. Each method looks for the paragraph whose whole text equals its marker and returns
' silently if there is none. It then builds rows or chart series from a nested dictionary (outer
' key, then inner key, then amount), inserts the table or chart after the marker, and finally
' empties the marker's text. Tables are built by CriaTabela and charts by Charts.CriaBarChart.
' Amounts are formatted with the "n" format plus a euro sign, and value columns are right-aligned.
Imports ContabilidadeDAL.DAL
Imports Xceed.Words.NET

Namespace DAL
Partial Public Class RelatorioCGservice

    ''' <summary>
    ''' Pivots the data so that inner keys become chart series and outer keys become categories. For
    ''' example, {"A": {"Receita": 10, "Despesa": -4}} yields series "Receita" with point ("A", 10)
    ''' and series "Despesa" with point ("A", 4).
    ''' </summary>
    Private Sub PreencheGraficoOrcamentoFonteF(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        ' The match is on the paragraph's entire text, so a marker with extra characters or spaces
        ' is not found and nothing is inserted.
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Orcamento_Fonte_Financiamento>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dictDadosGrafico As New Dictionary(Of String, Charts.Atributos)

        For Each k As String In dictDados.Keys

            Dim dictDadosK = dictDados.Item(k)

            For Each s As String In dictDadosK.Keys

                ' Math.Abs plots negative amounts as positive bar heights, so the sign is lost in
                ' the chart.
                Dim ds As New Charts.ChartData(k, Math.Abs(dictDadosK.Item(s)))

                ' The first time an inner key appears it creates its series; later outer keys
                ' append to that series. A series therefore only has points for the outer keys
                ' that contained that inner key.
                If Not dictDadosGrafico.ContainsKey(s) Then

                    dictDadosGrafico.Add(s, New Charts.Atributos({ds}.ToList(), Nothing, s))
                Else
                    dictDadosGrafico.Item(s).Dados.Add(ds)
                End If
            Next
        Next

        Dim dados As List(Of Charts.Atributos) = dictDadosGrafico.Values.ToList()

        Dim ch As BarChart = Charts.CriaBarChart(dados)
        d.InsertChartAfterParagraph(ch, p)
        ' RemoveText from index 0 clears the whole marker text without tracking changes. It runs
        ' after the insert because the paragraph is the anchor; the empty paragraph stays in the
        ' document.
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Rows are sorted by outer key. Each inner dictionary must contain "Orçamento da Receita",
    ''' "Orçamento da Despesa" and "Diferença", because Item throws KeyNotFoundException when a key
    ''' is absent.
    ''' </summary>
    Private Sub PreencheTabelaOrcamentoFF(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_orcamento_fonte_Financiamento>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dados As New List(Of String())
        dados.Add({"FF", "Receita", "Despesa", "Diferença"})

        Dim totRec As Double = 0
        Dim totDes As Double = 0
        Dim tdif As Double = 0

        For Each k In dictDados.Keys.OrderBy(Function(x) x)
            Dim rec, des, dif As Double

            rec = dictDados.Item(k).Item("Orçamento da Receita")
            des = dictDados.Item(k).Item("Orçamento da Despesa")
            dif = dictDados.Item(k).Item("Diferença")

            ' "n" gives two decimals with the current culture's separators, so 1234.5 becomes
            ' "1,234.50€" under an English culture.
            dados.Add({k, rec.ToString("n") & "€", des.ToString("n") & "€", dif.ToString("n") & "€"})
            totRec += rec
            totDes += des
            tdif += dif

        Next

        ' The total difference is the sum of the per-row "Diferença" values, not totRec minus
        ' totDes.
        dados.Add({"Total", totRec.ToString("n") & "€", totDes.ToString("n") & "€", tdif.ToString("n") & "€"})

        Dim t As Table = CriaTabela(d, dados, AutoFit.Contents)

        ' The loop includes the header and total rows. It assumes every row has at least four
        ' cells; column 0 keeps its default alignment.
        For Each r As Row In t.Rows
            r.Cells(1).Paragraphs(0).Alignment = Alignment.right
            r.Cells(2).Paragraphs(0).Alignment = Alignment.right
            r.Cells(3).Paragraphs(0).Alignment = Alignment.right
        Next

        p.InsertTableAfterSelf(t)
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Builds a three-year comparison table. Outer keys are row labels and inner keys are years
    ''' written as strings; the last row is the receita total minus the despesa total for each year.
    ''' </summary>
    Private Sub PreencheTabelaOrcamentoAnalogo(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)), ByVal ano As Integer)
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Orcamento_Analogo>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim tRec, tSRec, tDRec As Double
        Dim tDes, tSDes, tDDes As Double
        tRec = 0
        tSRec = 0
        tDRec = 0
        tDes = 0
        tSDes = 0
        tDDes = 0

        Dim dados As New List(Of String())

        ' The Integer values are implicitly converted to String so they can match the inner
        ' dictionary keys. With ano = 10 they give "10", "9" and "8".
        Dim anocorrente As String = ano
        Dim anoAnterior1 As String = ano - 1
        Dim anoAnterior2 As String = ano - 2

        ' Year columns run from oldest to current.
        dados.Add({"Orçamento", anoAnterior2, anoAnterior1, anocorrente})

        For Each k In dictDados.Keys

            Dim vAC, vA1, vA2 As Double
            vAC = 0
            vA1 = 0
            vA2 = 0

            ' A year missing for a label is shown and summed as 0.
            If dictDados.Item(k).ContainsKey(anocorrente) Then
                vAC = dictDados.Item(k).Item(anocorrente)
            End If

            If dictDados.Item(k).ContainsKey(anoAnterior1) Then
                vA1 = dictDados.Item(k).Item(anoAnterior1)
            End If

            If dictDados.Item(k).ContainsKey(anoAnterior2) Then
                vA2 = dictDados.Item(k).Item(anoAnterior2)
            End If

            ' Only the first "Orçamento " prefix text is removed for display, so "Orçamento da
            ' Receita" is shown as "da Receita".
            Dim key As String = Replace(k, "Orçamento ", "")

            dados.Add({key, vA2.ToString("n") & "€", vA1.ToString("n") & "€", vAC.ToString("n") & "€"})

            ' Labels are classified by substring. A label containing neither word still gets a row
            ' but adds to no total, and one containing both counts only as Receita.
            If key.Contains("Receita") Then
                tRec += vAC
                tSRec += vA1
                tDRec += vA2
            ElseIf key.Contains("Despesa") Then
                tDes += vAC
                tSDes += vA1
                tDDes += vA2
            End If
        Next
        ' For example, a current-year receita of 100 and despesa of 80 puts "20.00€"
        ' (culture-formatted) in the last column.
        dados.Add({"Diferença", (tDRec - tDDes).ToString("n") & "€", (tSRec - tSDes).ToString("n") & "€", (tRec - tDes).ToString("n") & "€"})
        Dim t As Table = CriaTabela(d, dados, AutoFit.Contents)

        For Each r As Row In t.Rows
            For a As Integer = 1 To r.Cells.Count - 1
                r.Cells(a).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(t)
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Makes one series per outer key, with that key's inner keys (years) as categories in the
    ''' inner dictionary's enumeration order; no sorting is applied.
    ''' </summary>
    Private Sub PreencheGraficoOrcamentoAnalogo(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Orcamento_Analogo>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dados As New List(Of Charts.Atributos)

        For Each k In dictDados.Keys

            Dim dk As Dictionary(Of String, Double) = dictDados.Item(k)

            Dim l As New List(Of Charts.ChartData)

            For Each s As String In dk.Keys

                Dim d1 As New Charts.ChartData(s, Math.Abs(dk.Item(s)))

                l.Add(d1)
            Next
            dados.Add(New Charts.Atributos(l, Nothing, k))
        Next

        Dim ch As BarChart = Charts.CriaBarChart(dados)
        d.InsertChartAfterParagraph(ch, p)
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Same layout as the budget funding-source table. Each inner dictionary must have
    ''' "Liquidação", "Recebimento" and "Diferença", otherwise Item throws.
    ''' </summary>
    Private Sub PreencheTabelaReceitaFF(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Receita_FonteFinanciamento>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dados As New List(Of String())
        dados.Add({"FF", "Liquidação", "Recebimento", "Diferença"})

        Dim totLiqui As Double = 0
        Dim totPag As Double = 0
        Dim tDif As Double = 0

        For Each k In dictDados.Keys.OrderBy(Function(x) x)
            Dim liq, pag, dif As Double

            liq = dictDados.Item(k).Item("Liquidação")
            pag = dictDados.Item(k).Item("Recebimento")
            dif = dictDados.Item(k).Item("Diferença")

            dados.Add({k, liq.ToString("n") & "€", pag.ToString("n") & "€", dif.ToString("n") & "€"})
            totLiqui += liq
            totPag += pag
            tDif += dif

        Next

        ' As in the budget table, the total difference sums the row differences rather than
        ' recomputing them.
        dados.Add({"Total", totLiqui.ToString("n") & "€", totPag.ToString("n") & "€", tDif.ToString("n") & "€"})

        Dim t As Table = CriaTabela(d, dados, AutoFit.Contents)

        For Each r As Row In t.Rows
            For a As Integer = 1 To r.Cells.Count - 1
                r.Cells(a).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(t)
        p.RemoveText(0, False)

    End Sub

    ''' <summary>
    ''' Uses the same inner-key-to-series pivot as PreencheGraficoOrcamentoFonteF, with absolute
    ''' values, for the revenue marker.
    ''' </summary>
    Private Sub PreencheGraficoReceitaFonteF(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Receita_FonteFinanciamento>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dictDadosGrafico As New Dictionary(Of String, Charts.Atributos)

        For Each k As String In dictDados.Keys

            Dim dictDadosK = dictDados.Item(k)

            For Each s As String In dictDadosK.Keys

                Dim ds As New Charts.ChartData(k, Math.Abs(dictDadosK.Item(s)))

                If Not dictDadosGrafico.ContainsKey(s) Then

                    dictDadosGrafico.Add(s, New Charts.Atributos({ds}.ToList(), Nothing, s))
                Else
                    dictDadosGrafico.Item(s).Dados.Add(ds)
                End If
            Next
        Next

        Dim dados As List(Of Charts.Atributos) = dictDadosGrafico.Values.ToList()

        Dim ch As BarChart = Charts.CriaBarChart(dados)
        d.InsertChartAfterParagraph(ch, p)
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Builds the same three-year layout as the budget comparison, except that any input "Saldo"
    ''' row is skipped and a computed one is appended instead.
    ''' </summary>
    Private Sub PreencheTabelaReceitaAnalogo(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)), ByVal ano As Integer)
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Receita_Analogo>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dados As New List(Of String())

        Dim anocorrente As String = ano
        Dim anoAnterior1 As String = ano - 1
        Dim anoAnterior2 As String = ano - 2

        Dim tReceb, tReceb2, tReceb1 As Double
        Dim tLiqui, tLiqui2, tLiqui1 As Double

        tReceb = 0
        tReceb2 = 0
        tReceb1 = 0
        tLiqui = 0
        tLiqui2 = 0
        tLiqui1 = 0

        ' The header's first cell is empty because the row labels need no column title.
        dados.Add({"", anoAnterior2, anoAnterior1, anocorrente})

        For Each k In dictDados.Keys

            Dim key As String = Replace(k, "Orçamento ", "")

            ' The check is made after the prefix is stripped, so both "Saldo" and "Orçamento
            ' Saldo" are skipped.
            If key = "Saldo" Then
                Continue For
            End If


            Dim vAC, vA1, vA2 As Double

            vAC = 0
            vA1 = 0
            vA2 = 0

            If dictDados.Item(k).ContainsKey(anocorrente) Then
                vAC = dictDados.Item(k).Item(anocorrente)
            End If

            If dictDados.Item(k).ContainsKey(anoAnterior1) Then
                vA1 = dictDados.Item(k).Item(anoAnterior1)
            End If

            If dictDados.Item(k).ContainsKey(anoAnterior2) Then
                vA2 = dictDados.Item(k).Item(anoAnterior2)
            End If

            dados.Add({key, vA2.ToString("n") & "€", vA1.ToString("n") & "€", vAC.ToString("n") & "€"})


            ' Liquidação is tested first, so a label containing both words counts only toward the
            ' liquidated totals.
            If key.Contains("Liquidação") Then
                tLiqui += vAC
                tLiqui1 += vA1
                tLiqui2 += vA2
            ElseIf key.Contains("Recebimento") Then
                tReceb += vAC
                tReceb1 += vA1
                tReceb2 += vA2
            End If
        Next

        ' Saldo per year is liquidated minus received. For example, 50 liquidated and 30 received
        ' give "20.00€" (culture-formatted).
        dados.Add({"Saldo", (tLiqui2 - tReceb2).ToString("n") & "€", (tLiqui1 - tReceb1).ToString("n") & "€", (tLiqui - tReceb).ToString("n") & "€"})

        Dim t As Table = CriaTabela(d, dados, AutoFit.Contents)

        For Each r As Row In t.Rows
            For a As Integer = 1 To r.Cells.Count - 1
                r.Cells(a).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(t)
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Plots one series per outer key with years as categories, skipping the key "Saldo".
    ''' </summary>
    Private Sub PreencheGraficoReceitaAnalogo(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Graf_Receita_Analogo>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dados As New List(Of Charts.Atributos)

        For Each k In dictDados.Keys

            ' This compares the raw key without stripping the prefix, unlike the revenue table, so
            ' only an exact "Saldo" is excluded.
            If k = "Saldo" Then
                Continue For
            End If

            Dim dk As Dictionary(Of String, Double) = dictDados.Item(k)

            Dim l As New List(Of Charts.ChartData)

            For Each s As String In dk.Keys

                Dim d1 As New Charts.ChartData(s, Math.Abs(dk.Item(s)))

                l.Add(d1)
            Next
            dados.Add(New Charts.Atributos(l, Nothing, k))
        Next

        Dim ch As BarChart = Charts.CriaBarChart(dados)
        d.InsertChartAfterParagraph(ch, p)
        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Builds a matrix with one row per outer key and one column per distinct inner key found
    ''' anywhere in the data. The columns are sorted with the default string comparer, and the row
    ''' order follows the dictionary's enumeration.
    ''' </summary>
    Private Sub PreencheTabelaDespesaFF(ByVal d As DocX, ByVal dictDados As Dictionary(Of String, Dictionary(Of String, Double)))
        Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tab_Despesa_FonteFinanciamento>")

        If p Is Nothing Then
            Exit Sub
        End If

        Dim dados As New List(Of String())

        Dim tiposPag As New HashSet(Of String)
        Dim numCol As Integer = 1
        For Each k In dictDados.Keys
            ' Taking the union means a column appears if any row has that key, so rows can show 0
            ' for columns they lack.
            tiposPag.UnionWith(dictDados.Item(k).Keys)
        Next

        Dim colunas = tiposPag.OrderBy(Function(x) x).ToList()

        For Each k In dictDados.Keys

            Dim m As String = k
            ' The outer key "PorPagar" is displayed with the label "Saldo"; its values are
            ' unchanged.
            If m = "PorPagar" Then
                m = "Saldo"
            End If

            Dim col As List(Of String) = {m}.ToList()

            ' Each outer key becomes one table row, despite the variable name. Each row follows
            ' the sorted header columns; a missing key is shown as 0.
            For Each s As String In colunas
                Dim v As Double = 0
                If dictDados.Item(k).ContainsKey(s) Then v = dictDados.Item(k).Item(s)

                col.Add(v.ToString("n") & "€")
            Next

            dados.Add(col.ToArray)
        Next

        ' The header row is only added when at least one column exists. If every inner dictionary
        ' is empty, the table holds just the label cells and has no header.
        If tiposPag.Count > 0 Then
            Dim tp As List(Of String) = {""}.ToList

            tp.AddRange(colunas)

            ' Inserting at index 0 puts the header above the data rows that were built first.
            dados.Insert(0, tp.ToArray)
        End If


        Dim t As Table = CriaTabela(d, dados, AutoFit.Contents)

        For Each r As Row In t.Rows
            For a As Integer = 0 To r.Cells.Count - 1
                ' Every cell, including the labels and header, is set to 6 pt; only alignment
                ' skips column 0.
                r.Cells(a).Paragraphs(0).FontSize(6)
                If a < 1 Then
                    Continue For
                End If
                r.Cells(a).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(t)
        p.RemoveText(0, False)
    End Sub

End Class
End Namespace
