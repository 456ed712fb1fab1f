' Builds the rows of one cash-flow map block for a funding source: budget expenses offset by own
' revenue. The rows are split into a current part and a capital part, and each part ends with a
' total row. In each part, posted entries from LancamentosPOC are grouped by the fourth element
' returned by GetPartesContaPOC and netted into one row per code. Guia amounts are then merged
' into rows whose Conta equals the rubrica's first eight characters, or appended as new rows. Both
' parts write to one list, so the capital guia search also sees the current rows.
Imports ContabilidadeDAL.DALDTOs.DTOFluxosCaixa

Imports SubSonic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections
Imports InovarServices

Namespace DAL
Partial Public Class MapasFluxoService
    ''' <summary>
    ''' Returns header rows, detail rows of type Pag_LstClassEcoFFDespesas tagged with FF, and two
    ''' total rows. Ano only affects how descriptions and codes are resolved. Guias feeds both the
    ''' current "06" rubricas and the capital "11.02.00" rubricas, while GuiasCompReceita feeds only
    ''' the current part.
    ''' </summary>
    Private Function ProcessaDespesaOrcamentaisComCompensacao(FF As String,
                             Guias As List(Of DadosGuias),
                             GuiasCompReceita As List(Of DadosGuias),
                             Ano As Integer) As List(Of Linha)
        ' --------------------------------------------------------------------
        ' DESPESAS ORÇAMENTAIS COM COMPENSAÇÃO EM RECEITAS PRÓPRIAS
        ' --------------------------------------------------------------------        

        Dim ret As List(Of Linha)
        ' This is the single output list. The guia loops below search it by Conta, so rows added
        ' earlier, including earlier guia rows, become merge targets for later guias.
        Dim res As List(Of Linha) = New List(Of Linha)

        ' Current-section entries are picked by the first six characters or a start prefix of
        ' _ContaPOC. Substring is evaluated for every entry, so each _ContaPOC needs at least six
        ' characters.
        Dim lancamentos As List(Of DTOLancamentoContaPOC) = Me.LancamentosPOC.FindAll(Function(x) x._ContaPOC.Substring(0, 6) = "020210" Or x._ContaPOC.Substring(0, 6) = "020211" OrElse
                                                                                                             x._ContaPOC.Substring(0, 6) = "040108" OrElse x._ContaPOC.StartsWith("20210") OrElse
                                                                                                             x._ContaPOC.Substring(0, 6) = "040102" OrElse x._ContaPOC.StartsWith("4010100") OrElse
                                                                                                             x._ContaPOC.StartsWith("4010200"))

        ' Of this list, only rubricas starting with "06" are read later, in the current-section
        ' guia loop.
        Dim guiasDesp As List(Of DadosGuias) = Guias.FindAll(Function(x) x.Rubrica.StartsWith("020210CC000") Or x.Rubrica.StartsWith("02.02.10CC000") OrElse
                                                                          x.Rubrica.StartsWith("020211CC000") Or x.Rubrica.StartsWith("02.02.11CC000") OrElse
                                                                          x.Rubrica.StartsWith("040108CC000") Or x.Rubrica.StartsWith("04.01.08CC000") OrElse
                                                                          x.Rubrica.StartsWith("040102CC000") Or x.Rubrica.StartsWith("04.01.02CC000") OrElse
                                                                          x.Rubrica.StartsWith("20210CC000") Or x.Rubrica.StartsWith("02.02.10CC000") OrElse
                                                                          x.Rubrica.Substring(0, 2) = "06" OrElse
                                                                          x.Rubrica.StartsWith("4010100CC00") Or x.Rubrica.StartsWith("04.01.01.00CC000") OrElse
                                                                          x.Rubrica.StartsWith("4010200AA00") Or x.Rubrica.StartsWith("04.01.02.00AA000"))

        ' Revenue-side rubrica prefixes whose guia amounts are added into the current section.
        Dim guiasDespComp As List(Of DadosGuias) = GuiasCompReceita.FindAll(Function(x) x.Rubrica.StartsWith("020210AB") Or x.Rubrica.StartsWith("02.02.10AB") OrElse
                                                                                        x.Rubrica.StartsWith("020211AB") Or x.Rubrica.StartsWith("02.02.11AB") OrElse
                                                                                        x.Rubrica.StartsWith("040108DD") Or x.Rubrica.StartsWith("04.01.08DD") OrElse
                                                                                        x.Rubrica.StartsWith("040102AA") Or x.Rubrica.StartsWith("04.01.02AA") OrElse
                                                                                        x.Rubrica.StartsWith("020210BB") Or x.Rubrica.StartsWith("02.02.10BB") OrElse
                                                                                        x.Rubrica.StartsWith("4010100AB00") Or x.Rubrica.StartsWith("04.01.01.00AB000") OrElse
                                                                                        x.Rubrica.StartsWith("4010200BA00") Or x.Rubrica.StartsWith("04.01.02.00BA000"))

        ' Holds dedup keys (codes with dots removed), so a code already summed is not written
        ' again.
        Dim lclcontasadd As List(Of String) = New List(Of String)
        ' Accumulates the section amount shown on its total row, from both entries and guias.
        Dim total As Double = 0

        ' Three header lines come before the detail rows: the title, the FF description line and
        ' the "Correntes" subheading.
        res.Add(New DTOFluxosCaixa.Linha("", "Despesas orçamentais com compensação em receitas próprias", "", "", "", True, TipoRegisto.SemTipo, ""))
        res.Add(New DTOFluxosCaixa.Linha("", "com ou sem transição de saldos (FF " & getDescricaoFF(FF) & ")", "", "", "", True, TipoRegisto.SemTipo, ""))
        res.Add(New DTOFluxosCaixa.Linha("", "  Correntes", "", "", "", False, TipoRegisto.SemTipo, ""))

        ' Sorting by the code makes rows come out in code order. Because of the dedup check below,
        ' only the first entry per dotless code produces a row.
        For Each l In lancamentos.OrderBy(Function(x) Me.GetPartesContaPOC(x._ContaPOC).Item4)
            Dim contapoc As String = Me.GetPartesContaPOC(l._ContaPOC).Item4

            ' Apenas processa se tiver contas 01, 02, 03, 04, 05 e 06
            If Not Left(contapoc, 2).IsIn("01", "02", "03", "04", "05", "06") Then Continue For
            ' ---------------------------------------------------------------

            ' 2023-06-12 - Alteração dos Acordos Celebrados com a Segurança Social
            Dim lclclassEco As String = Dictionaries.Try(DcClassDescricao, contapoc.Replace(".", ""), "")
            ' The row's Conta defaults to the code as given; only the pre-2017 branch replaces it.
            Dim lclcodigoClassEco As String = contapoc

            ' Fallback when the dotless lookup finds nothing. Example: with Ano 2016 and contapoc
            ' "02.02.10CC000", the code becomes "02.02.10C", which is both looked up and used as
            ' the row's Conta. From 2017, or for unlisted codes, the second lookup retries
            ' contapoc with its dots kept.
            If lclclassEco = "" Then
                If Ano < 2017 Then
                    Select Case contapoc
                        Case "010204AA000", "01.02.04AA000"
                            lclcodigoClassEco = "01.02.04A"
                        Case "020210CC000", "02.02.10CC000"
                            lclcodigoClassEco = "02.02.10C"
                        Case "020209AA000", "02.02.09AA000"
                            lclcodigoClassEco = "02.02.09A"
                        Case "020209CC000", "02.02.09CC000"
                            lclcodigoClassEco = "02.02.09C"
                        Case "020209DD000", "02.02.09DD000"
                            lclcodigoClassEco = "02.02.09D"
                        Case "020209FF000", "02.02.09FF000"
                            lclcodigoClassEco = "02.02.09F"
                        Case "020225AA000", "02.02.25AA000"
                            lclcodigoClassEco = "02.02.25A"
                        Case "020210BB000", "02.02.10BB000"
                            lclcodigoClassEco = "02.02.10B"
                        Case "020210AA000", "02.02.10AA000"
                            lclcodigoClassEco = "02.02.10A"
                    End Select
                End If

                lclclassEco = Dictionaries.Try(DcClassDescricao, lclcodigoClassEco, "")
            End If

            ' Before 2017 this code gets a fixed label that overrides any lookup result.
            If Ano < 2017 AndAlso contapoc = "04.08.02" Then
                lclclassEco = "Famílias - Outros"
            End If

            Dim contaSNC As String = l._ContaPOC

            If Not lclcontasadd.Contains(contapoc.Replace(".", "")) Then
                ' Entries are gathered across the whole current-section list, not only l, so one
                ' row holds every entry for the code. An entry with both debit and credit above
                ' zero falls into both lists.
                Dim lclLancDebi = lancamentos.FindAll(Function(x) x._ValorDebito > 0 AndAlso GetPartesContaPOC(x._ContaPOC).Item4 = contapoc)
                Dim lclLancCred = lancamentos.FindAll(Function(x) x._ValorCredito > 0 AndAlso GetPartesContaPOC(x._ContaPOC).Item4 = contapoc)
                ' The net is (debits of debit entries minus credits of credit entries) minus
                ' (credits of debit entries minus debits of credit entries). Example: one entry
                ' debiting 100 and another crediting 30 give 70 minus 0, so 70.
                Dim lclvalordebito As Double = lclLancDebi.Where(Function(x) x._ValorDebito > 0).Sum(Function(x) x._ValorDebito) - lclLancCred.Where(Function(x) x._ValorCredito > 0).Sum(Function(x) x._ValorCredito)
                Dim lclvalorcredito As Double = lclLancDebi.Where(Function(x) x._ValorCredito > 0).Sum(Function(x) x._ValorCredito) - lclLancCred.Where(Function(x) x._ValorDebito > 0).Sum(Function(x) x._ValorDebito)

                lclvalordebito = lclvalordebito - lclvalorcredito

                total += lclvalordebito

                ' The amount is formatted with "0.00". Conta is lclcodigoClassEco, so codes
                ' remapped before 2017 appear in their short form.
                res.Add(New DTOFluxosCaixa.Linha(lclcodigoClassEco, "          " & lclclassEco, lclvalordebito.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
                lclcontasadd.Add(contapoc.Replace(".", ""))
            End If
        Next

        ' Each revenue guia is matched on Conta by its first eight rubrica characters. Substring
        ' here requires every Rubrica to have at least eight characters.
        For Each g As DadosGuias In guiasDespComp
            ' Guia de receita (devemos somar o Valor1)
            Dim codclas As DTOFluxosCaixa.Linha = res.Find(Function(x) x.Conta = g.Rubrica.Substring(0, 8))

            ' With no match, a new row is keyed by those eight characters, so a later guia with
            ' the same prefix merges into it.
            If codclas Is Nothing Then
                total += g.Valor
                res.Add(New DTOFluxosCaixa.Linha(Mid(g.Rubrica, 1, 8), "          " & g.DescricaoRubrica, g.Valor.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            Else
                ' On a match, a non-numeric Valor1 counts as zero. Example: Valor1 "150.00" plus
                ' guia Valor 50 becomes "200.00". In both branches total grows by the guia Valor.
                Dim val1 As Double = 0
                If IsNumeric(codclas.Valor1) Then
                    val1 += CDbl(codclas.Valor1)
                End If

                val1 += g.Valor
                total += g.Valor
                codclas.Valor1 = val1.ToString("0.00")
            End If
        Next

        ' -> Despesas Correntes
        For Each g As DadosGuias In (From l In guiasDesp Where l.Rubrica.StartsWith("06"))
            ' Only "06" rubricas are used here, and new rows get the fixed description "Despesas
            ' correntes".
            Dim codclas As DTOFluxosCaixa.Linha = res.Find(Function(x) x.Conta = g.Rubrica.Substring(0, 8))

            If codclas Is Nothing Then
                total += g.Valor
                res.Add(New DTOFluxosCaixa.Linha(Mid(g.Rubrica, 1, 8), "          " & "Despesas correntes", g.Valor.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            Else
                Dim val1 As Double = 0
                If IsNumeric(codclas.Valor1) Then
                    val1 += CDbl(codclas.Valor1)
                End If

                val1 += g.Valor
                total += g.Valor
                codclas.Valor1 = val1.ToString("0.00")
            End If
        Next

        ' On the total row the amount is the fourth argument rather than the third, and the last
        ' argument is FF prefixed with "###" instead of plain FF as on detail rows.
        res.Add(New DTOFluxosCaixa.Linha("", "  Total da despesa - FF " & getDescricaoFF(FF), "", total.ToString("0.00"), "", False, TipoRegisto.Pag_Valor_Total_Da_FonteFinanciamento, "###" & FF))

        ' ----------------------------------
        ' CAPITAL
        ' ----------------------------------
        res.Add(New DTOFluxosCaixa.Linha("", "  Capital", "", "", "", False, TipoRegisto.SemTipo, ""))

        ' Capital entries are picked by six-character prefix, so the same six-character
        ' requirement on _ContaPOC applies.
        lancamentos = Me.LancamentosPOC.FindAll(Function(x) x._ContaPOC.Substring(0, 6) = "020212" Or x._ContaPOC.Substring(0, 6) = "020214" OrElse
                                                                                                     x._ContaPOC.Substring(0, 6) = "040109")

        ' Resets the keys and total so capital codes are counted apart from the current section;
        ' res keeps growing.
        lclcontasadd = New List(Of String)
        total = 0

        For Each l In lancamentos.OrderBy(Function(x) Me.GetPartesContaPOC(x._ContaPOC).Item4)
            Dim contapoc As String = Me.GetPartesContaPOC(l._ContaPOC).Item4
            ' The capital lookup has no year remapping: it tries the dotless code first, then the
            ' code as is.
            Dim lclclassEco As String = Dictionaries.Try(DcClassDescricao, contapoc.Replace(".", ""), "")

            If lclclassEco = "" Then
                lclclassEco = Dictionaries.Try(DcClassDescricao, contapoc, "")
            End If
            ' --------------------------------------------------------

            ' 2021.11.25 - Migração
            Dim contaSNC As String = l._ContaPOC

            ' Same netting as the current section, but here the row's Conta is contapoc itself.
            If Not lclcontasadd.Contains(contapoc.Replace(".", "")) Then
                Dim lclLancDebi = lancamentos.FindAll(Function(x) x._ValorDebito > 0 AndAlso GetPartesContaPOC(x._ContaPOC).Item4 = contapoc)
                Dim lclLancCred = lancamentos.FindAll(Function(x) x._ValorCredito > 0 AndAlso GetPartesContaPOC(x._ContaPOC).Item4 = contapoc)
                Dim lclvalordebito As Double = lclLancDebi.Where(Function(x) x._ValorDebito > 0).Sum(Function(x) x._ValorDebito) - lclLancCred.Where(Function(x) x._ValorCredito > 0).Sum(Function(x) x._ValorCredito)
                Dim lclvalorcredito As Double = lclLancDebi.Where(Function(x) x._ValorCredito > 0).Sum(Function(x) x._ValorCredito) - lclLancCred.Where(Function(x) x._ValorDebito > 0).Sum(Function(x) x._ValorDebito)

                lclvalordebito = lclvalordebito - lclvalorcredito

                total += lclvalordebito

                ' 2021.11.25 - Migração
                res.Add(New DTOFluxosCaixa.Linha(contapoc, "          " & lclclassEco, lclvalordebito.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
                lclcontasadd.Add(contapoc.Replace(".", ""))
            End If
        Next

        ' Capital guias come straight from Guias by "11.02.00". Because res still holds the
        ' current rows, the Find below can also match a current-section row with the same
        ' eight-character Conta.
        For Each g As DadosGuias In (From l In Guias Where l.Rubrica.StartsWith("11.02.00"))
            Dim codclas As DTOFluxosCaixa.Linha = res.Find(Function(x) x.Conta = g.Rubrica.Substring(0, 8))

            If codclas Is Nothing Then
                total += g.Valor
                res.Add(New DTOFluxosCaixa.Linha(Mid(g.Rubrica, 1, 8), "          " & "Despesas de capital", g.Valor.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            Else
                Dim val1 As Double = 0
                If IsNumeric(codclas.Valor1) Then
                    val1 += CDbl(codclas.Valor1)
                End If

                val1 += g.Valor
                total += g.Valor
                codclas.Valor1 = val1.ToString("0.00")
            End If
        Next

        ' The capital total row carries only the amount accumulated since the reset.
        res.Add(New DTOFluxosCaixa.Linha("", "  Total da despesa - FF " & getDescricaoFF(FF), "", total.ToString("0.00"), "", False, TipoRegisto.Pag_Valor_Total_Da_FonteFinanciamento, "###" & FF))

        ret = res

        Return ret

    End Function


End Class

End Namespace
