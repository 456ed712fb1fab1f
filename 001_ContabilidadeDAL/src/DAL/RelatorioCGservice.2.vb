' Fills placeholders in a DocX report template with personnel tables and school listings. Each
' table routine finds the paragraph whose whole text is a marker. It builds a three-row table
' comparing the previous year with the current year, inserts the table right after that paragraph,
' and then swaps the marker for a sentence or for nothing. Amounts come from
' GetValorOrcamentoReceita, GetValorOrcamentoDespesa or a supplied list of balance rows.
' PreencheEscola splits the schools by code prefix and writes one text block per group into two
' markers.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DTO
Imports MilaLia.Core.Extensions
Imports GalmelioServices.GLOBAL_
Imports TribunalContasModels
Imports Xceed.Words.NET

Namespace DAL
Partial Public Class RelatorioCGservice

#Region "4.2 - Execução da Receita"
    Private Sub PreencheTabelaOrcamentoReceitaPessoal(d As DocX, ano As Integer)
        ' The match is on the paragraph's entire text, so the marker must stand alone in its own
        ' paragraph. If no paragraph matches, the section is skipped and nothing in the document
        ' changes.
        Dim aux As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Receita_pessoal_FF311_rub08>")

        If aux IsNot Nothing Then
            Dim lst_tabela As New List(Of String())
            ' The same classification key and source "311" are queried for both years, so the two
            ' columns stay comparable.
            Dim valor = GetValorOrcamentoReceita(ano, "06.03.01.DP.00", "311")
            Dim valor_anterior = GetValorOrcamentoReceita(ano - 1, "06.03.01.DP.00", "311")

            ' A table is built when either year has a value. With valor = 0 and valor_anterior =
            ' 1500, the table still appears and shows 0 in the current-year column. Only when both
            ' are zero is the marker simply erased.
            If valor <> 0 OrElse valor_anterior <> 0 Then
                ' Columns run from the previous year to the current one. With ano = 2023 the
                ' header reads "Fonte de financiamento", "2022", "2023".
                lst_tabela.Add({"Fonte de financiamento", (ano - 1).ToString, ano.ToString})
                ' The "n" format uses the current culture's digit grouping and two decimals, and
                ' "€" is then appended.
                lst_tabela.Add({"311", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})
                ' Each table holds a single funding source, so the Total row repeats that source's
                ' figures.
                lst_tabela.Add({"Total", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})

                ' AutoFit.Contents asks Xceed to size the columns to their content.
                Dim tbl As Table = CriaTabela(d, lst_tabela, AutoFit.Contents)

                ' Only the first paragraph of each cell is styled: size 10 throughout, with the
                ' amount columns (index 1 and up) right-aligned. The label column keeps its
                ' default alignment.
                For Each r In tbl.Rows
                    For i = 0 To r.Cells.Count - 1
                        r.Cells.Item(i).Paragraphs.Item(0).FontSize(10)
                        If i >= 1 Then r.Cells.Item(i).Paragraphs.Item(0).Alignment = Alignment.right
                    Next
                Next

                ' The table goes directly after the marker paragraph. That paragraph then receives
                ' the explanatory sentence, so the text ends up just above the table.
                aux.InsertTableAfterSelf(tbl)
                aux.ReplaceText("<Tabela_Receita_pessoal_FF311_rub08>", "Os vencimentos do pessoal docente foram assegurados, pelo orçamento do ministério da educação, através de transferência de verbas pelo IGeFE.")
            Else
                aux.ReplaceText("<Tabela_Receita_pessoal_FF311_rub08>", "")
            End If
        End If

        ' The same variable is reused for the second marker. This lookup is independent of the
        ' first, so either section can be present without the other.
        aux = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Receita_pessoal_FF443_rub08>")

        If aux IsNot Nothing Then
            Dim lst_tabela As New List(Of String())
            ' Source 443 is queried under its own classification key, unlike the key used for 311.
            Dim valor = GetValorOrcamentoReceita(ano, "08.02.09.DP.00", "443")
            Dim valor_anterior = GetValorOrcamentoReceita(ano - 1, "08.02.09.DP.00", "443")

            If valor <> 0 OrElse valor_anterior <> 0 Then
                lst_tabela.Add({"Fonte de financiamento", (ano - 1).ToString, ano.ToString})
                lst_tabela.Add({"443", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})
                lst_tabela.Add({"Total", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})

                Dim tbl As Table = CriaTabela(d, lst_tabela, AutoFit.Contents)

                For Each r In tbl.Rows
                    For i = 0 To r.Cells.Count - 1
                        r.Cells.Item(i).Paragraphs.Item(0).FontSize(10)
                        If i >= 1 Then r.Cells.Item(i).Paragraphs.Item(0).Alignment = Alignment.right
                    Next
                Next

                aux.InsertTableAfterSelf(tbl)
                ' This sentence is written only when the 443 table was built. Otherwise the marker
                ' is cleared by the Else branch.
                aux.ReplaceText("<Tabela_Receita_pessoal_FF443_rub08>", "Os vencimentos do pessoal docente foram assegurados, maioritariamente, pelo orçamento do ministério da educação, através de transferência de verbas pelo IGeFE. " _
                                + "A restante verba, foi disponibilizada pelos projetos financiados pelo POCH, como demonstra a tabela que se segue.")
            Else
                aux.ReplaceText("<Tabela_Receita_pessoal_FF443_rub08>", "")
            End If
        End If
    End Sub
#End Region

#Region "4.3 - Execução da Despesa"
    ''' <summary>
    ''' Follows the same pattern as the revenue routine but reads expense totals.
    ''' GetValorOrcamentoDespesa takes just the year and the funding source, with no classification
    ''' key.
    ''' </summary>
    Private Sub PreencheTabelaOrcamentoDespesaPessoal(d As DocX, ano As Integer)
        Dim aux As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Orcamento_pessoal_FF311>")

        If aux IsNot Nothing Then
            Dim lst_tabela As New List(Of String())
            Dim valor = GetValorOrcamentoDespesa(ano, "311")
            Dim valor_anterior = GetValorOrcamentoDespesa(ano - 1, "311")

            ' The same zero rule applies: the table and sentence appear if either year is
            ' non-zero.
            If valor <> 0 OrElse valor_anterior <> 0 Then
                lst_tabela.Add({"Fonte de financiamento", (ano - 1).ToString, ano.ToString})
                lst_tabela.Add({"311", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})
                lst_tabela.Add({"Total", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})

                Dim tbl As Table = CriaTabela(d, lst_tabela, AutoFit.Contents)

                For Each r In tbl.Rows
                    For i = 0 To r.Cells.Count - 1
                        r.Cells.Item(i).Paragraphs.Item(0).FontSize(10)
                        If i >= 1 Then r.Cells.Item(i).Paragraphs.Item(0).Alignment = Alignment.right
                    Next
                Next

                aux.InsertTableAfterSelf(tbl)
                aux.ReplaceText("<Tabela_Orcamento_pessoal_FF311>", "Os vencimentos do pessoal docente foram assegurados, pelo orçamento do ministério da educação, através de transferência de verbas pelo IGeFE.")
            Else
                aux.ReplaceText("<Tabela_Orcamento_pessoal_FF311>", "")
            End If
        End If

        ' The second expense marker is handled separately, with source 443 and its longer
        ' explanatory sentence.
        aux = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Orcamento_pessoal_FF443>")

        If aux IsNot Nothing Then
            Dim lst_tabela As New List(Of String())
            Dim valor = GetValorOrcamentoDespesa(ano, "443")
            Dim valor_anterior = GetValorOrcamentoDespesa(ano - 1, "443")

            If valor <> 0 OrElse valor_anterior <> 0 Then
                lst_tabela.Add({"Fonte de financiamento", (ano - 1).ToString, ano.ToString})
                lst_tabela.Add({"443", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})
                lst_tabela.Add({"Total", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})

                Dim tbl As Table = CriaTabela(d, lst_tabela, AutoFit.Contents)

                For Each r In tbl.Rows
                    For i = 0 To r.Cells.Count - 1
                        r.Cells.Item(i).Paragraphs.Item(0).FontSize(10)
                        If i >= 1 Then r.Cells.Item(i).Paragraphs.Item(0).Alignment = Alignment.right
                    Next
                Next

                aux.InsertTableAfterSelf(tbl)
                aux.ReplaceText("<Tabela_Orcamento_pessoal_FF443>", "Os vencimentos do pessoal docente foram pagos, maioritariamente, pelo orçamento do ministério da educação, através de transferência de verbas pelo IGeFE. " _
                                + "A restante verba, foi disponibilizada pelos projetos financiados pelo POCH, como demonstra a tabela que se segue.")
            Else
                aux.ReplaceText("<Tabela_Orcamento_pessoal_FF443>", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the balance tables from the balancete rows passed in rather than from a new query.
    ''' Both years come from the same rows: Saldo_AnoAnterior fills the earlier column and
    ''' Saldo_Transitar the current one.
    ''' </summary>
    Private Sub PreencheTabelaSaldosPessoalDVencimentos(d As DocX, ano As Integer, lstBal As List(Of DTOBalancete))
        Dim aux As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Saldos_pessoal_FF311>")

        If aux IsNot Nothing Then
            Dim lst_tabela As New List(Of String())
            ' A row is kept only when the item name is exactly "D. Vencimentos" and the funding
            ' source name begins with "311". Several rows may match.
            Dim celulas As List(Of DTOBalancete) = lstBal.FindAll(Function(x) x.Nome_Rubrica = "D. Vencimentos" AndAlso Left(x.Nome_FonteFinanc, 3) = "311")
            ' Matching rows are summed. Two rows with Saldo_Transitar 100 and 250 give 350. If no
            ' row matches, both sums are 0 and the Else branch erases the marker.
            Dim valor = celulas.Sum(Function(x) x.Saldo_Transitar)
            Dim valor_anterior = celulas.Sum(Function(x) x.Saldo_AnoAnterior)

            If valor <> 0 OrElse valor_anterior <> 0 Then
                lst_tabela.Add({"Fonte de financiamento", (ano - 1).ToString, ano.ToString})
                lst_tabela.Add({"311", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})
                lst_tabela.Add({"Total", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})

                Dim tbl As Table = CriaTabela(d, lst_tabela, AutoFit.Contents)

                For Each r In tbl.Rows
                    For i = 0 To r.Cells.Count - 1
                        r.Cells.Item(i).Paragraphs.Item(0).FontSize(10)
                        If i >= 1 Then r.Cells.Item(i).Paragraphs.Item(0).Alignment = Alignment.right
                    Next
                Next

                aux.InsertTableAfterSelf(tbl)
                ' Both branches simply clear the marker, so the balance tables have no explanatory
                ' sentence.
                aux.ReplaceText("<Tabela_Saldos_pessoal_FF311>", "")
            Else
                aux.ReplaceText("<Tabela_Saldos_pessoal_FF311>", "")
            End If
        End If

        aux = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Saldos_pessoal_FF443>")

        If aux IsNot Nothing Then

            Dim lst_tabela As New List(Of String())
            ' The filter is the same as for 311, but it selects sources whose name begins with
            ' "443".
            Dim celulas As List(Of DTOBalancete) = lstBal.FindAll(Function(x) x.Nome_Rubrica = "D. Vencimentos" AndAlso Left(x.Nome_FonteFinanc, 3) = "443")
            Dim valor = celulas.Sum(Function(x) x.Saldo_Transitar)
            Dim valor_anterior = celulas.Sum(Function(x) x.Saldo_AnoAnterior)

            If valor <> 0 OrElse valor_anterior <> 0 Then
                lst_tabela.Add({"Fonte de financiamento", (ano - 1).ToString, ano.ToString})
                lst_tabela.Add({"443", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})
                lst_tabela.Add({"Total", valor_anterior.ToString("n") + "€", valor.ToString("n") + "€"})

                Dim tbl As Table = CriaTabela(d, lst_tabela, AutoFit.Contents)

                For Each r In tbl.Rows
                    For i = 0 To r.Cells.Count - 1
                        r.Cells.Item(i).Paragraphs.Item(0).FontSize(10)
                        If i >= 1 Then r.Cells.Item(i).Paragraphs.Item(0).Alignment = Alignment.right
                    Next
                Next

                aux.InsertTableAfterSelf(tbl)
                aux.ReplaceText("<Tabela_Saldos_pessoal_FF443>", "")
            Else
                aux.ReplaceText("<Tabela_Saldos_pessoal_FF443>", "")
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Writes the education levels offered by each school tied to idEscola. The schools are split
    ''' into two groups by whether the code starts with "1". Each group's text replaces its own
    ''' marker through DocX.ReplaceText, which acts on the whole document.
    ''' </summary>
    Private Sub PreencheEscola(ByVal d As DocX, ByVal idEscola As Integer)
        Dim servEsc As New InovarServices.GLOBAL_.EscolaService
        Dim lstEscolas As List(Of InovarServices.GLOBAL_.Escola.Agrupamento.DTO.ConfiguracaoAnoLectivo) = servEsc.DaListaEscolaAgrupamento(idEscola, True)

        'dividir as escolas que depenem de um agrupamento daquelas que sao autonomas
        Dim lstEscolasAgrup As List(Of InovarServices.GLOBAL_.Escola.Agrupamento.DTO.ConfiguracaoAnoLectivo) = lstEscolas.FindAll(Function(x) x.CodigoEscolaMISI.StartsWith("1"))
        ' The two predicates are exact opposites, so every school returned lands in exactly one of
        ' the lists.
        Dim lstEscolasNaoAgrup As List(Of InovarServices.GLOBAL_.Escola.Agrupamento.DTO.ConfiguracaoAnoLectivo) = lstEscolas.FindAll(Function(x) Not x.CodigoEscolaMISI.StartsWith("1"))

        ' If a group is empty, this list stays empty, String.Join yields an empty string, and the
        ' marker is erased.
        Dim lstText As New List(Of String)
        If lstEscolasAgrup.Count > 0 Then
            'calcular as escolas que fazem parte do agrupamento
            lstText.Add("De seguida são apresentadas as escolas e ofertas formativas oferecidas por cada escola que faz parte do Agrupamento.")
            ' Each school contributes a blank separator line, a heading line with its name and
            ' code, and then one line per education level.
            For Each esc As InovarServices.GLOBAL_.Escola.Agrupamento.DTO.ConfiguracaoAnoLectivo In lstEscolasAgrup
                'adiciona a oferta formativa
                lstText.Add("")
                lstText.Add(StringExt.FormatWith("A escola {0} com o código {1} promove as seguintes ofertas formativas:", esc.NomeEscola, esc.CodigoEscolaMISI))
                ' This makes one service call per school. Only the dictionary values are written,
                ' in the order the dictionary enumerates them; the integer keys are ignored.
                Dim lstNiveis As Dictionary(Of Integer, String) = servEsc.DaNiveisEnsinoEscolaAgrupamento(esc.Pk_EscolaAgrupamento)
                For Each kvp As KeyValuePair(Of Integer, String) In lstNiveis
                    lstText.Add(kvp.Value)
                Next
            Next
            ' A final blank line closes the block after the last school.
            lstText.Add("")
        End If
        ' The entries are joined with vbNewLine, so the empty entries become blank lines in the
        ' replaced text.
        d.ReplaceText("<Agrupamento_ofertasFormativas>", String.Join(vbNewLine, lstText.ToArray))

        ''' -----------------------------------------------
        ' Preencher Info das escolas não agrupadas
        ''' -----------------------------------------------
        lstText = New List(Of String)
        ' The independent schools go through the same steps with a different intro sentence and
        ' their own marker.
        If lstEscolasNaoAgrup.Count > 0 Then
            lstText.Add("De seguida são apresentadas as escolas e ofertas formativas oferecidas por cada escola que não faz parte do Agrupamento.")
            For Each esc As InovarServices.GLOBAL_.Escola.Agrupamento.DTO.ConfiguracaoAnoLectivo In lstEscolasNaoAgrup
                ' Não é adicionado o nome e o codigo da escola.
                'adiciona a oferta formativa
                lstText.Add("")
                ' As in the grouped case, the heading line carries the school's name and code.
                lstText.Add(StringExt.FormatWith("A escola {0} com o código {1} promove as seguintes ofertas formativas:", esc.NomeEscola, esc.CodigoEscolaMISI))
                Dim lstNiveis As Dictionary(Of Integer, String) = servEsc.DaNiveisEnsinoEscolaAgrupamento(esc.Pk_EscolaAgrupamento)
                For Each kvp As KeyValuePair(Of Integer, String) In lstNiveis
                    lstText.Add(kvp.Value)
                Next
            Next
            lstText.Add("")
        End If
        ' The non-grouped marker is replaced as well, and it too is erased when that group is
        ' empty.
        d.ReplaceText("<EscolaNaoAgrupada_ofertasFormativas>", String.Join(vbNewLine, lstText.ToArray))
    End Sub
End Class
End Namespace
