' Fills placeholder paragraphs in a DocX report with tables, bar charts and text built from
' accounting figures. Each method looks for the first paragraph whose whole text equals one tag,
' and returns with no change if that tag is absent. Otherwise it builds a table through CriaTabela
' or a chart through Charts.CriaBarChart and inserts it after that paragraph. It then clears the
' tag text, so a second call on the same document finds no match and adds nothing. Most inputs map
' a row or series label to an inner dictionary of column key, usually a year string, to amount.
Imports System.Data.SqlClient
Imports System.IO
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.UC_CG
Imports ICSharpCode.SharpZipLib.Zip
Imports GalmelioDal
Imports GalmelioDal.Service
Imports MilaLia.Core
Imports System.Math
Imports Inov.DataCore
Imports GalmelioModels
Imports SubSonic
Imports Xceed.Document.NET
Imports Xceed.Words.NET

Namespace DAL
Partial Public Class RelatorioCGservice

#Region "Atividades Demosntrativas"


    ''' <summary>
    ''' Builds one bar series per outer key, named by that key, with one bar per inner key in the
    ''' dictionary's enumeration order. The second argument of Atributos is always Nothing here.
    ''' </summary>
    Private Sub PreencheGraficoDespesaFonteF(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)))

        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Graf_Despesa_FonteFinanciamento>")

        If p Is Nothing Then Exit Sub


        Dim lstAttr As new List(Of RelatorioCGservice.Charts.Atributos)

        For Each keySnc In dictDados.Keys

            Dim valoresAno = dictDados(keySnc)

            Dim l As New List(Of RelatorioCGservice.Charts.ChartData)

            For Each key In valoresAno.Keys

                ' Bars use absolute values, so an amount of -120.5 plots at the same height as
                ' 120.5, and the sign is lost in the chart.
                Dim cd As New RelatorioCGservice.Charts.ChartData(key, Math.Abs(valoresAno(key)))
                l.Add(cd)

            Next

            lstAttr.Add(New RelatorioCGservice.Charts.Atributos(l, Nothing, keySnc))
        Next

        Dim pieChart = RelatorioCGservice.Charts.CriaBarChart(lstAttr)

        d.InsertChartAfterParagraph(pieChart, p)

        ' Only the tag text is removed, so the empty anchor paragraph stays in the document above
        ' the inserted chart.
        p.RemoveText(0, False)

    End Sub

#End Region
#Region "SaldoAnalogic"
    ''' <summary>
    ''' Builds a three-year comparison table: a blank corner cell, then the columns ano-2, ano-1 and
    ''' ano. With ano = 2023 the header is "", "2021", "2022", "2023".
    ''' </summary>
    Private Sub PreencheTabelaDespesaAnalogo(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)), ano As Integer)
        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Tab_Despesa_Analogo>")

        If p Is Nothing Then Exit Sub

        Dim dadosTab As New List(Of String())

        ' Inner keys must equal these CStr year strings exactly. A year that is not present is
        ' shown as 0 rather than causing an error.
        Dim y0 = CStr(ano)
        Dim y1 = CStr(ano - 1)
        Dim y2 = CStr(ano - 2)

        dadosTab.Add(New String() {"", y2, y1, y0})

        For Each keySnc In dictDados.Keys

            ' The "Saldo" row is left out of the expense table. The balance table built by
            ' PreencheTabelaSaldoAnalogo keeps every row.
            If keySnc = "Saldo" Then
                Continue For
            End If

            Dim x0 = 0R
            If dictDados(keySnc).ContainsKey(y0) Then
                x0 = dictDados(keySnc)(y0)
            End If

            Dim x1 = 0R
            If dictDados(keySnc).ContainsKey(y1) Then
                x1 = dictDados(keySnc)(y1)
            End If

            Dim x2 = 0R
            If dictDados(keySnc).ContainsKey(y2) Then
                x2 = dictDados(keySnc)(y2)
            End If

            ' The "n" format depends on the current culture for separators and uses two decimals.
            ' Unlike the charts, this keeps the sign of negative amounts.
            dadosTab.Add(New String() {keySnc, x2.ToString("n") + "€", x1.ToString("n") + "€", x0.ToString("n") + "€"})
        Next

        Dim tab = CriaTabela(d, dadosTab, AutoFit.Contents)

        ' Starting at index 1 leaves the label column at its default alignment and right-aligns
        ' every figure, header years included.
        For Each r In tab.Rows
            For i = 1 To r.Cells.Count - 1
                r.Cells(i).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(tab)

        p.RemoveText(0, False)

    End Sub
    ''' <summary>
    ''' Only blanks the tag text. Nothing is inserted in its place, so the placeholder becomes an
    ''' empty paragraph.
    ''' </summary>
    Private Sub PreencheGraficoDespesaAnalogo(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)))
        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Graf_Despesa_Analogo>")

        If p Is Nothing Then Exit Sub

        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' The columns are the union of all inner keys across every row. For example, A{2022:5} and
    ''' B{2021:3} give the columns 2021 and 2022, with A shown as 0, 5 and B as 3, 0.
    ''' </summary>
    Private Sub PreencheTabelaSaldoFF(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)))

        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Tab_Saldo_FonteFinanciamento>")

        If p Is Nothing Then Exit Sub

        Dim dadosTab As New List(Of String())

        Dim lstAux As New HashSet(Of String)
        Dim indSaldoHeader As Integer = 1

        For Each keySnc In dictDados.Keys
            For Each key In dictDados(keySnc).Keys
                lstAux.Add(key)
            Next
        Next

        ' Keys are sorted as strings, which keeps year keys in chronological order only when they
        ' all have the same number of digits.
        Dim colunas = lstAux.OrderBy(Function(x) x).ToList()

        For Each keySnc In dictDados.Keys


            Dim arrayTemp As New List(Of String)({keySnc})

            ' Each row follows the sorted header columns; a missing key is shown as 0.
            For Each key In colunas

                Dim xa = 0R
                If dictDados(keySnc).ContainsKey(key) Then
                    xa = dictDados(keySnc)(key)
                End If

                arrayTemp.Add(xa.ToString("n") + "€" )
            Next

            dadosTab.Add(arrayTemp.ToArray)
        Next

        ' The header row goes in at index 0, ahead of the rows already added. With no values at
        ' all, the table has no header row.
        If lstAux.Count > 0 Then
            Dim hd = New List(Of String)({""})
            hd.AddRange(colunas)
            dadosTab.Insert(0, hd.ToArray)
        End If

        Dim tab = CriaTabela(d, dadosTab, AutoFit.Contents)

        For Each r In tab.Rows
            For i = 1 To r.Cells.Count - 1
                r.Cells(i).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(tab)

        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Same chart construction as PreencheGraficoDespesaFonteF, applied to the balance by source of
    ''' funding under its own tag.
    ''' </summary>
    Private Sub PreencheGraficoSaldoFF(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)))

        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Graf_Saldo_FonteFinanciamento>")

        If p Is Nothing Then Exit Sub


        Dim lstAttr As new List(Of  RelatorioCGservice.Charts.Atributos)

        For Each keySnc In dictDados.Keys

            Dim valoresAno = dictDados(keySnc)

            Dim l As New List(Of RelatorioCGservice.Charts.ChartData)

            For Each key In valoresAno.Keys

                Dim cd As New RelatorioCGservice.Charts.ChartData(key, Math.Abs(valoresAno(key)))
                l.Add(cd)

            Next

            lstAttr.Add(new RelatorioCGservice.Charts.Atributos(l, nothing, keySnc))
        Next

        Dim pieChart = RelatorioCGservice.Charts.CriaBarChart(lstAttr)

        d.InsertChartAfterParagraph(pieChart, p)

        p.RemoveText(0, False)

    End Sub

    ''' <summary>
    ''' Same three-year layout as PreencheTabelaDespesaAnalogo, but no row is skipped.
    ''' </summary>
    Private Sub PreencheTabelaSaldoAnalogo(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)), ano As Integer)
        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Tab_Saldo_Analogo>")

        If p Is Nothing Then Exit Sub

        Dim dadosTab As New List(Of String())

        Dim y0 = CStr(ano)
        Dim y1 = CStr(ano - 1)
        Dim y2 = CStr(ano - 2)

        dadosTab.Add(New string() {"", y2, y1, y0 })
        
        For Each keySnc In dictDados.Keys

            Dim x0 = 0R
            If dictDados(keySnc).ContainsKey(y0) Then
                x0 = dictDados(keySnc)(y0)
            End If

            Dim x1 = 0R
            If dictDados(keySnc).ContainsKey(y1) Then
                x1 = dictDados(keySnc)(y1)
            End If

            Dim x2 = 0R
            If dictDados(keySnc).ContainsKey(y2) Then
                x2 = dictDados(keySnc)(y2)
            End If

            ' Every occurrence of "Orçamento " is stripped from the label, so "Orçamento Receita"
            ' shows as "Receita".
            dadosTab.Add(New String() { Replace(keySnc, "Orçamento ", ""), x2.ToString("n") + "€",  x1.ToString("n") + "€", x0.ToString("n") + "€"})
        Next

        Dim tab = CriaTabela(d, dadosTab, AutoFit.Contents)

        For Each r In tab.Rows
            For i = 1 To r.Cells.Count - 1
                r.Cells(i).Paragraphs(0).Alignment = Alignment.right
            Next
        Next

        p.InsertTableAfterSelf(tab)

        p.RemoveText(0, False)
    End Sub

    ''' <summary>
    ''' Writes the balance sheet with the header Rubricas, Notas, DataI and DataF, then fills the
    ''' asset, equity and liability text tags elsewhere in the document.
    ''' </summary>
    Private Sub PreencheTabelaBalanco(d As DocX, lst As List(Of SNCMapaBalanco.Dados))
        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_Balanco>")

        If p Is Nothing Then Exit Sub

        Dim dadosTab As New List(Of String())

        dadosTab.Add(New String() {"Rubricas", "Notas", "DataI", "DataF"})

        For Each l As SNCMapaBalanco.Dados In lst
            ' The euro sign is appended only to non-empty value strings, so blank heading lines
            ' stay blank instead of showing a lone "€".
            dadosTab.Add(New string() { l.Rubrica, l.Notas, If(l.ValorNStr <> "", l.ValorNStr + "€", l.ValorNStr), If(l.ValorN1Str <> "", l.ValorN1Str + "€", l.ValorN1Str) })
        Next

        Dim tab = CriaTabela(d, dadosTab, AutoFit.Contents)
        
        For Each r In tab.Rows

            ' Only the two value columns are shrunk to font size 6 and right-aligned. Rubricas and
            ' Notas keep their formatting.
            For i = 2 To r.Cells.Count - 1
                r.Cells(i).Paragraphs(0).FontSize(6)
                If (i >= 2) Then

                    r.Cells(i).Paragraphs(0).Alignment = Alignment.right

                End If
            Next
        Next

        p.InsertTableAfterSelf(tab)

        p.RemoveText(0, False)

        Dim use As New UtilService

        ' Only the current-period value (Item1) is written. The descriptive tag gets the result of
        ' PorExtensoEuros, and the value tag gets the "n"-formatted number.
        Dim ativo As Tuple(Of Double, Double) = GetValoresBalanco(lst, SNCMapaBalanco.DescricaoLinha.TotalAtivo)
        d.ReplaceText("<BlcAtivodescritivo>", use.PorExtensoEuros(ativo.Item1), False)
        d.ReplaceText("<BlcAtivovalor>", ativo.Item1.ToString("n"), False)

        Dim pl As Tuple(Of Double, Double) = GetValoresBalanco(lst, SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido)
        d.ReplaceText("<BlcPLdescritivo>", use.PorExtensoEuros(pl.Item1), False)
        d.ReplaceText("<BlcPLvalor>", pl.Item1.ToString("n"), False)

        Dim passivo As Tuple(Of Double, Double) = GetValoresBalanco(lst, SNCMapaBalanco.DescricaoLinha.TotalPassivo)
        d.ReplaceText("<BlcPassivodescritivo>", use.PorExtensoEuros(passivo.Item1), False)
        d.ReplaceText("<BlcPassivovalor>", passivo.Item1.ToString("n"), False)
    End Sub

    ''' <summary>
    ''' Returns ValorN and ValorN1 from the first row whose CodigoLinha matches the line's Codigo.
    ''' When no row matches, it returns (0, 0), so the text tags show zero instead of failing.
    ''' </summary>
    Private Function GetValoresBalanco(lst As List(Of SNCMapaBalanco.Dados), linha As SNCMapaBalanco.DescricaoLinha) As Tuple(Of Double, Double)
        Dim entry = lst.Find(Function(x) x.CodigoLinha = linha.Codigo)

        If entry Is nothing Then return Tuple.Create(0R, 0R)

        Return Tuple.Create(entry.ValorN, entry.ValorN1)
    End Function

    ''' <summary>
    ''' Builds the same absolute-value bar chart for the balance comparison across years, one series
    ''' per outer key.
    ''' </summary>
    Private Sub PreencheGraficoSaldoAnalogo(d As DocX, dictDados As Dictionary(Of String,  Dictionary(Of String,  double)))

        Dim lp = d.Paragraphs
        Dim p = lp.FirstOrDefault(Function(y) y.Text = "<Graf_Saldo_Analogo>")

        If p Is Nothing Then Exit Sub

        Dim lstAttr As new List(Of  RelatorioCGservice.Charts.Atributos)

        For Each keySnc In dictDados.Keys

            Dim valoresAno = dictDados(keySnc)

            Dim l As New List(Of RelatorioCGservice.Charts.ChartData)

            For Each key In valoresAno.Keys

                Dim cd As New RelatorioCGservice.Charts.ChartData(key, Math.Abs(valoresAno(key)))
                l.Add(cd)

            Next

            lstAttr.Add(new RelatorioCGservice.Charts.Atributos(l, nothing, keySnc))

        Next

        Dim pieChart = RelatorioCGservice.Charts.CriaBarChart(lstAttr)

        d.InsertChartAfterParagraph(pieChart, p)

        p.RemoveText(0, False)


    End Sub

#End Region


End Class


End Namespace
