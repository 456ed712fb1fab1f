' Fills the prior-year (2017) value column of the cash-flow statement rows in LstDados, in place.
' It loads 2017 receipts and payments, groups them by the first two characters of their economic
' classification, and passes each group with a target row type to AtualizaColunaFF_ClassifAno2017.
' It then overwrites named sub-rows with totals from the _RecFluxosCaixa2017 and
' _PagFluxosCaixa2017 register lines, which must already be loaded before this runs. Payment
' sub-rows are stored as negative amounts.
Imports System.Data.SqlClient
Imports System.Security
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
    Partial Public Class FluxosCaixa2018Service


        Private Sub AtualizaColunaAno2017(ByRef LstDados As List(Of Dados), IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaASE As Boolean)
            ' For any other year the method returns at once and LstDados keeps whatever values it
            ' already had.
            If AnoEconomico <> 2017 Then Exit Sub

            Dim ValoresRecebimentos_2017 = GetValoresRecebimentosAno2017(AnoEconomico, IdEscola, Mes, UsaASE)
            Dim ValoresPagamentos_2017 = GetValoresPagamentosAno2017(AnoEconomico, IdEscola, Mes, UsaASE)
            ' The description dictionary is only used to label a 10.03.01 sub-row created further
            ' down.
            Dim DcRubricasDescricoes = GetDcRubricasDescricoes(IdEscola, AnoEconomico)


            Dim LstDadosTmp As List(Of Dados.DadosLinha)

            ' Left takes the first two characters, so "04.01.02" yields "04" and goes to
            ' RecebClientes; the final argument is True for receipt groups and False for payment
            ' groups.
            LstDadosTmp = ValoresRecebimentos_2017.FindAll(Function(x) (Left(x.ClEconomica, 2).IsIn("02", "04", "06")))
            AtualizaColunaFF_ClassifAno2017(LstDados, LstDadosTmp, TipoItem.RecebClientes, True)

            LstDadosTmp = ValoresRecebimentos_2017.FindAll(Function(x) (Left(x.ClEconomica, 2).IsIn("03")))
            AtualizaColunaFF_ClassifAno2017(LstDados, LstDadosTmp, TipoItem.OutrosRecebimentos, True)

            LstDadosTmp = ValoresPagamentos_2017.FindAll(Function(x) (Left(x.ClEconomica, 2).IsIn("02", "04")))
            AtualizaColunaFF_ClassifAno2017(LstDados, LstDadosTmp, TipoItem.PagmtoFornecedores, False)

            LstDadosTmp = ValoresPagamentos_2017.FindAll(Function(x) (Left(x.ClEconomica, 2).IsIn("01")))
            AtualizaColunaFF_ClassifAno2017(LstDados, LstDadosTmp, TipoItem.PagmtoPessoal, False)

            'DESCONTOS VENCIMENTOS
            'Outros recebimentos

            Dim row = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.OutrosRecebimentos)
            ' If the statement has no row of this type, all the sub-row adjustments below are
            ' skipped silently.
            If row IsNot Nothing Then
                Dim subrow As Dados.DadosLinha

                ' Sub-rows are matched by exact description text, accents included; if the text
                ' differs, the sub-row is not found and its value is left unchanged.
                subrow = row.SubLinhas.Find(Function(x) x.Descricao = "Descontos de vencimentos")
                If subrow IsNot Nothing Then
                    Dim rubricas = _RecFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg.IsIn(DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosReceitasEstado,
                                                                                                DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosOperTesouraria))
                    ' Values are rounded to two decimals, and ValorN1str is rewritten each time so
                    ' the text stays in step with the number.
                    subrow.ValorN1 = UtilService.Arredonda(rubricas.Sum(Function(x) x.Val0), 2)
                    subrow.ValorN1str = subrow.ValorN1.ToString("0.00")
                End If

                subrow = row.SubLinhas.Find(Function(x) x.Descricao = "Operações extra-orçamentais")
                If subrow IsNot Nothing Then
                    Dim rubricas = _RecFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntOperTesouraria)
                    Dim rubr_v2 = _RecFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosOperTesouraria)

                    ' The treasury-operation salary discounts are also summed into "Descontos de
                    ' vencimentos" above, so they are subtracted here. For example, Val2 totalling
                    ' 500.00 less Val0 of 120.00 gives 380.00.
                    subrow.ValorN1 = UtilService.Arredonda(rubricas.Sum(Function(x) x.Val2) - rubr_v2.Sum(Function(x) x.Val0), 2)
                    subrow.ValorN1str = subrow.ValorN1.ToString("0.00")
                End If

                'Duplo cabimento
                subrow = row.SubLinhas.Find(Function(x) x.Descricao = "Duplo cabimento")
                If subrow IsNot Nothing Then
                    Dim rubricas = _RecFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_RecebidoTesouroEmContaReceitasProprias)

                    ' Only Val3 of the matching register lines feeds this sub-row.
                    subrow.ValorN1 = UtilService.Arredonda(rubricas.Sum(Function(x) x.Val3), 2)
                    subrow.ValorN1str = subrow.ValorN1.ToString("0.00")

                End If
            End If

            row = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.OutrosPagamentos)
            If row IsNot Nothing Then
                Dim subrow As Dados.DadosLinha

                subrow = row.SubLinhas.Find(Function(x) x.Descricao = "Descontos de vencimentos")
                If subrow IsNot Nothing Then
                    Dim rubricas = _PagFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg.IsIn(DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosReceitasEstado,
                                                                                                DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosOperTesouraria))
                    ' The payment side mirrors the receipt side but negates the rounded total, so
                    ' 250.00 is stored as -250.00.
                    subrow.ValorN1 = -UtilService.Arredonda(rubricas.Sum(Function(x) x.Val0), 2)
                    subrow.ValorN1str = subrow.ValorN1.ToString("0.00")
                End If

                subrow = row.SubLinhas.Find(Function(x) x.Descricao = "Operações extra-orçamentais")
                If subrow IsNot Nothing Then
                    Dim rubricas = _PagFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntOperTesouraria)
                    Dim rubr_v2 = _PagFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosOperTesouraria)

                    ' Negation applies to the whole difference: 500.00 minus 120.00 is stored as
                    ' -380.00.
                    subrow.ValorN1 = -UtilService.Arredonda(rubricas.Sum(Function(x) x.Val2) - rubr_v2.Sum(Function(x) x.Val0), 2)
                    subrow.ValorN1str = subrow.ValorN1.ToString("0.00")
                End If

                'Duplo cabimento
                subrow = row.SubLinhas.Find(Function(x) x.Descricao = "Duplo cabimento")
                If subrow IsNot Nothing Then
                    Dim rubricas = _PagFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_EntregaTesouroContaReceitasProprias)

                    subrow.ValorN1 = -UtilService.Arredonda(rubricas.Sum(Function(x) x.Val3), 2)
                    subrow.ValorN1str = subrow.ValorN1.ToString("0.00")

                End If
            End If

            Dim outrasTransf As List(Of DTOFluxosCaixa.Linha)
            row = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.RecebTransfCapital)
            If row IsNot Nothing Then



                ' Only register lines whose classification is exactly "10.03.01" are taken.
                ' Sub-rows are matched by prefix below.
                outrasTransf = _RecFluxosCaixa2017.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitas _
                                                                And x.ClEconomica = "10.03.01")

                Dim subsubrows = row.SubLinhas.FindAll(Function(x) x.ClEconomica.StartsWith("10.03.01"))
                ' A zero-valued sub-row is added only when 2017 amounts exist and no sub-row
                ' starts with 10.03.01. If the code has no description, the label is just the
                ' padded code.
                If outrasTransf.Count > 0 And subsubrows.Count = 0 Then
                    Dim descr0 = "10.03.01.00.00    " & DcRubricasDescricoes.Try("10.03.01.00.00", "")
                    Dim subrow = New Dados.DadosLinha(descr0, TipoItem.SemTipo, New Formatacao(False, False, 2), "", FFService.GetFF_111(AnoEconomico), "10.03.01.00.00", 0.0, 0.0, 0.0.ToString("0.00"), 0.0.ToString("0.00"))
                    row.SubLinhas.Add(subrow)
                    subsubrows.Add(subrow)
                End If
                ' Every matching sub-row receives the full Val2 total, so with several 10.03.01
                ' sub-rows each shows the same whole amount.
                For Each subr In subsubrows
                    With subr
                        subr.ValorN1 = UtilService.Arredonda(outrasTransf.Sum(Function(x) x.Val2), 2)

                        'atualiza Ano_1 do agrupador
                        subr.ValorN1str = subr.ValorN1.ToString("0.00")
                    End With
                Next
            End If

            ' Payments whose classification starts with "07" are assigned to the tangible fixed
            ' assets row.
            LstDadosTmp = ValoresPagamentos_2017.FindAll(Function(x) (Left(x.ClEconomica, 2).IsIn("07")))
            AtualizaColunaFF_ClassifAno2017(LstDados, LstDadosTmp, TipoItem.PagmtoAtivosFixosTangiveis, False)

        End Sub


    End Class
End Namespace
