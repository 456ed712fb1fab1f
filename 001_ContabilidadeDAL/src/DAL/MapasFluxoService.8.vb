' Builds the own-funds expense rows of a cash-flow map for one funding source, as a list of Linha
' rows split into a current section and a capital section. Each section first groups the
' class-level LancamentosPOC entries of that source by parent account and nets them per parent. It
' then merges the matching guide amounts into rows already built, or appends new rows for them.
' Descriptions come from DcClassDescricao, which is tried with several spellings of the code. Both
' section totals are written as closing rows and are also returned through the ByRef arguments.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports Galmelio.MOD.Models
Imports MilaLia.Core
Imports IGeFEModels
Imports MilaLia.DALDTO
Imports ContabilidadeDAL.DALDTOs.DTOFluxosCaixa

Namespace DAL
Partial Public Class MapasFluxoService
    ''' <summary>
    ''' Returns header, detail and total rows in display order. TotalCorrentes and TotalCapital are
    ''' reset to zero here, so they hold only this source's figures. Ano only affects the
    ''' description lookup for a few current accounts.
    ''' </summary>
    Private Function ProcessaDespesaFundosProprios(FF As String, ByRef TotalCorrentes As Double, ByRef TotalCapital As Double,
                                                   Guias As List(Of DadosGuias), Ano As Integer) As List(Of Linha)
        Dim result As New List(Of Linha)

        ' Guides are filtered by source once, here, and reused by both the current and the capital
        ' guide loops.
        Dim GuiasDespesaFF = Guias.FindAll(Function(x) x.FF = FF)

        ' ==========================================================================================================
        '                                       DESPESA CORRENTE
        ' ==========================================================================================================
        Dim Lancamentos = LancamentosPOC.FindAll(Function(x) x.FF = FF)
        Dim ListaFilhos As New List(Of String)
        TotalCorrentes = 0.0

        result.Add(New Linha("", "      Correntes", "", ""))
        ' Ordering by parent account makes the detail rows come out sorted by that code. Several
        ' entries can share a parent, and only the first of them to pass the ListaFilhos check
        ' produces a row.
        For Each Lancamento In Lancamentos.OrderBy(Function(x) GetPartesContaPOC(x.ContaPOC).Item4)
            Dim ContaPocPai = GetPartesContaPOC(Lancamento.ContaPOC).Item4
            ' Only parents whose first two characters are 01 to 06 belong to current expense; the
            ' capital loop takes the rest.
            If Not Lists.IsIn(Left(ContaPocPai, 2), "01", "02", "03", "04", "05", "06") Then Continue For

            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS DE DEZEMBRO
            Dim DescricaoRubricaPai = DcClassDescricao.Try(ContaPocPai.Replace(".", ""))
            '
            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS DO PLANO ANTIGO
            If DescricaoRubricaPai = "" Then
                DescricaoRubricaPai = DcClassDescricao.Try(ContaPocPai)
            End If

            Dim CodigoRubrica = ContaPocPai
            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS DO POC
            If DescricaoRubricaPai = "" Then
                ' When neither spelling has a description and the year is before 2017, these
                ' exception accounts, dotted or undotted, map to a shorter code; for example,
                ' 02.02.09AA000 becomes 02.02.09A. Other codes and later years keep ContaPocPai,
                ' so for them the lookup below repeats the dotted try.
                If Ano < 2017 Then
                    Select Case ContaPocPai
                        Case "01.02.04AA000", "010204AA000" : CodigoRubrica = "01.02.04A"
                        Case "02.02.10CC000", "020210CC000" : CodigoRubrica = "02.02.10C"
                        Case "02.02.09AA000", "020209AA000" : CodigoRubrica = "02.02.09A"
                        Case "02.02.09CC000", "020209CC000" : CodigoRubrica = "02.02.09C"
                        Case "02.02.09DD000", "020209DD000" : CodigoRubrica = "02.02.09D"
                        Case "02.02.09FF000", "020209FF000" : CodigoRubrica = "02.02.09F"
                        Case "02.02.25AA000", "020225AA000" : CodigoRubrica = "02.02.25A"
                        Case "02.02.10BB000", "020210BB000" : CodigoRubrica = "02.02.10B"
                        Case "02.02.10AA000", "020210AA000" : CodigoRubrica = "02.02.10A"
                    End Select
                End If

                ' CodigoRubrica only feeds this lookup, and the row below is still keyed by
                ' ContaPocPai. If the description is still empty, the row shows only the
                ' indentation.
                DescricaoRubricaPai = DcClassDescricao.Try(CodigoRubrica)
            End If
            '_______________________________________________________________________________________________________________________

            Dim ContaPocComValores = Lancamento.ContaPOC

            ' ListaFilhos holds the parents already written. Later entries of the same parent are
            ' skipped because their amounts were summed together with the first entry.
            If ListaFilhos.Contains(ContaPocPai) Then Continue For

            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS A QUE FALTA A DESCRICAO

            Dim LancamentosFilhos = Lancamentos.FindAll(Function(x) x.ContaPOC.StartsWith(ContaPocPai))
            ' StartsWith can also catch entries whose own parent is a longer code beginning with
            ' this one. When any such entry is present, the list is narrowed to exact parent
            ' matches so those amounts are not counted under both parents.
            If LancamentosFilhos.Any(Function(x) GetPartesContaPOC(x.ContaPOC).Item4 <> ContaPocPai) Then
                LancamentosFilhos = LancamentosFilhos.FindAll(Function(x) GetPartesContaPOC(x.ContaPOC).Item4 = ContaPocPai)
            End If
            Dim TotalLancamentosDebito = LancamentosFilhos.FindAll(Function(x) x.ValorDebito > 0).Sum(Function(x) x.ValorDebito)
            Dim TotalLancamentosCredito = LancamentosFilhos.FindAll(Function(x) x.ValorCredito > 0).Sum(Function(x) x.ValorCredito)

            Dim Soma = TotalLancamentosDebito - TotalLancamentosCredito

            ' Para resolver as contas exceção
            Dim TotalLancamentosCreditoExcecao = LancamentosFilhos.FindAll(Function(x) x.ValorCredito < 0).Sum(Function(x) x.ValorCredito)
            Dim TotalLancamentosDebitoExcecao = LancamentosFilhos.FindAll(Function(x) x.ValorDebito < 0).Sum(Function(x) x.ValorDebito)
            ' Subtracting this makes Soma equal to all debits minus all credits. For example,
            ' positive debits 100 and credits 30, plus a credit of -10 and a debit of -5, give 70
            ' - (-10 - -5) = 75, the same as 95 - 20.
            Dim ValorAdicionar = TotalLancamentosCreditoExcecao - TotalLancamentosDebitoExcecao

            Soma = Soma - ValorAdicionar
            TotalCorrentes += Soma

            ' Each parent row carries its net amount as the third argument and FF as the last one,
            ' tagged as a per-classification expense line.
            result.Add(New Linha(ContaPocPai, "          " & DescricaoRubricaPai, Soma.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            ListaFilhos.Add(ContaPocPai)
        Next

        '_______________________________________________________________________________________________________________________
        '                                                           RUBRICAS DE NOVEMBRO

        Dim GuiasCorrentes = GuiasDespesaFF.FindAll(Function(x) Lists.IsIn(Left(x.Rubrica, 2), "01", "04", "06"))

        ' Guides with rubrics starting 01, 04 or 06 are merged into the current section, including
        ' into parents already written from entries.
        For Each GuiasCorrente In GuiasCorrentes
            Dim guiaaux = GuiasCorrente

            ' The default code is the first eight characters, and 06 rubrics keep it.
            Dim Codigo = Mid(guiaaux.Rubrica, 1, 8)
            If guiaaux.Rubrica.StartsWith("01") OrElse guiaaux.Rubrica.StartsWith("04") Then
                If Not guiaaux.Rubrica.Contains(".") Then
                    ' An undotted 01 or 04 rubric gets dots after its second and fourth characters
                    ' and keeps the rest without spaces; for example, 010204AA000 becomes
                    ' 01.02.04AA000. A dotted rubric only loses its spaces.
                    Codigo = Mid(guiaaux.Rubrica, 1, 2) & "." & Mid(guiaaux.Rubrica, 3, 2) & "." &
                             Mid(guiaaux.Rubrica, 5, 2) &
                             Replace(Mid(guiaaux.Rubrica, 7, 20), " ", "")
                Else
                    Codigo = Replace(guiaaux.Rubrica, " ", "")
                End If
            End If

            ' The guide amount is added to an existing row whose Descritivo equals the built code;
            ' otherwise a new row is created. Either way the amount joins TotalCorrentes exactly
            ' once.
            Dim LinhaTotal = result.Find(Function(x) x.Descritivo = Codigo)

            If LinhaTotal Is Nothing Then
                TotalCorrentes += guiaaux.Valor
                result.Add(New Linha(Codigo, "          " & guiaaux.DescricaoRubrica, guiaaux.Valor.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            Else
                Dim valortxt = 0.0
                ' Valor1 is text formatted with 0.00. A non-numeric value restarts from zero
                ' before the guide amount is added and the row is re-formatted.
                If IsNumeric(LinhaTotal.Valor1) Then valortxt = LinhaTotal.Valor1
                valortxt += guiaaux.Valor
                TotalCorrentes += guiaaux.Valor
                LinhaTotal.Valor1 = valortxt.ToString("0.00")
            End If
        Next

        ' Total da despesa corrente - FF AAAA 
        result.Add(New Linha("", "  Total da despesa corrente - FF " & getDescricaoFF(FF), "", TotalCorrentes.ToString("0.00"), "", False, TipoRegisto.Pag_Valor_Total_Da_FonteFinanciamento, "###" & FF))
        ' This header comes right after the current total row, which carries TotalCorrentes as the
        ' fourth argument and prefixes FF with ### in its last one.
        result.Add(New Linha("", "      Capital", "", ""))
        ' ==========================================================================================================
        '                                       DESPESA DE CAPITAL
        ' ==========================================================================================================
        Lancamentos = LancamentosPOC.FindAll(Function(x) x.FF = FF)
        ' A new list and a zeroed total start the capital section.
        ListaFilhos = New List(Of String)
        TotalCapital = 0.0

        ' Grouping and netting work as in the current loop, but without the pre-2017 code mapping,
        ' so a parent with no description under either spelling gets an empty one.
        For Each Lancamento In Lancamentos.OrderBy(Function(x) GetPartesContaPOC(x.ContaPOC).Item4)
            Dim ContaPocPai = GetPartesContaPOC(Lancamento.ContaPOC).Item4
            ' The capital section keeps only headings whose first two characters are 07 to 11.
            If Not Lists.IsIn(Left(ContaPocPai, 2), "07", "08", "09", "10", "11") Then Continue For

            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS DE DEZEMBRO
            Dim DescricaoRubricaPai = DcClassDescricao.Try(ContaPocPai.Replace(".", ""))
            '
            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS DO PLANO ANTIGO
            If DescricaoRubricaPai = "" Then
                DescricaoRubricaPai = DcClassDescricao.Try(ContaPocPai)
            End If

            Dim ContaPocComValores = Lancamento.ContaPOC

            If ListaFilhos.Contains(ContaPocPai) Then Continue For

            '_______________________________________________________________________________________________________________________
            '                                                       RUBRICAS A QUE FALTA A DESCRICAO

            Dim LancamentosFilhos = Lancamentos.FindAll(Function(x) x.ContaPOC.StartsWith(ContaPocPai))
            ' This narrows to exact parent matches for the same reason as in the current loop.
            If LancamentosFilhos.Any(Function(x) GetPartesContaPOC(x.ContaPOC).Item4 <> ContaPocPai) Then
                LancamentosFilhos = LancamentosFilhos.FindAll(Function(x) GetPartesContaPOC(x.ContaPOC).Item4 = ContaPocPai)
            End If
            Dim TotalLancamentosDebito = LancamentosFilhos.FindAll(Function(x) x.ValorDebito > 0).Sum(Function(x) x.ValorDebito)
            Dim TotalLancamentosCredito = LancamentosFilhos.FindAll(Function(x) x.ValorCredito > 0).Sum(Function(x) x.ValorCredito)

            Dim Soma = TotalLancamentosDebito - TotalLancamentosCredito
            ' ====================================================================================================================================================
            ' Para resolver as contas exceção
            Dim TotalLancamentosCreditoExcecao = LancamentosFilhos.FindAll(Function(x) x.ValorCredito < 0).Sum(Function(x) x.ValorCredito)
            Dim TotalLancamentosDebitoExcecao = LancamentosFilhos.FindAll(Function(x) x.ValorDebito < 0).Sum(Function(x) x.ValorDebito)
            Dim ValorAdicionar = TotalLancamentosCreditoExcecao - TotalLancamentosDebitoExcecao
            ' As in the current section, Soma ends as the total debits minus the total credits of
            ' the parent's entries.
            Soma = Soma - ValorAdicionar
            ' ====================================================================================================================================================
            TotalCapital += Soma

            result.Add(New Linha(ContaPocPai, "          " & DescricaoRubricaPai, Soma.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            ListaFilhos.Add(ContaPocPai)
        Next

        '_______________________________________________________________________________________________________________________
        '                                                           RUBRICAS DE NOVEMBRO

        GuiasCorrentes = GuiasDespesaFF.FindAll(Function(x) x.Rubrica.StartsWith("11"))

        ' Only guides whose rubric starts with 11 join the capital section; the reused
        ' GuiasCorrentes list holds them here.
        For Each GuiasCapital In GuiasCorrentes
            ' The matching key is the rubric's first three characters followed by .00.00; for
            ' example, rubric 110203 gives 110.00.00.
            Dim linhaAtual = result.Find(Function(x) x.Descritivo = GuiasCapital.Rubrica.Substring(0, 3) & ".00.00")
            If linhaAtual Is Nothing Then
                TotalCapital += GuiasCapital.Valor
                ' A new capital row takes the first eight rubric characters as its code and a
                ' fixed description instead of the guide's own.
                result.Add(New Linha(Mid(GuiasCapital.Rubrica, 1, 8), "          Despesas de capital", GuiasCapital.Valor.ToString("0.00"), "", "", False, TipoRegisto.Pag_LstClassEcoFFDespesas, FF))
            Else
                Dim valortxt = 0.0
                If IsNumeric(linhaAtual.Valor1) Then valortxt = linhaAtual.Valor1
                valortxt += GuiasCapital.Valor
                TotalCapital += GuiasCapital.Valor
                linhaAtual.Valor1 = valortxt.ToString("0.00")
            End If
        Next

        ' This closes the capital section with the same row shape as the current total, carrying
        ' TotalCapital.
        result.Add(New Linha("", "  Total da despesa de capital - FF " & getDescricaoFF(FF), "", TotalCapital.ToString("0.00"), "", False, TipoRegisto.Pag_Valor_Total_Da_FonteFinanciamento, "###" & FF))

        Return result
    End Function


End Class
End Namespace
