' Builds the rows of the Tribunal de Contas revenue and bank reconciliation maps from budget,
' guide, rubric and reconciliation data. The revenue routine fills the caller's list in place,
' producing one row per classifier and funding source pair that has non-zero totals. The public
' bank reconciliation function picks a path by the economic year. From 2016 on it reads the
' December reconciliation deposits and differences. For earlier years it summarises the three
' tables of the C012 map into a single row. Both paths return an empty list whenever a non-zero
' PKTribunalContas is given.
Imports ContabilidadeDAL.DAL
Imports System.Web
Imports GalmelioServices
Imports IgefeLIB
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALC
Imports System.Data.SqlClient
Imports TribunalContasModels
Imports System.Web.Hosting
Imports SubSonic
Imports TribunalContasModels.DTOs
Imports Milalia.Dal
Imports Milalia.Models
Imports Milalia.Pedagogico.Dal
Imports Milalia.Pedagogico
Imports Milalia.Pedagogico.Models
Imports ContabilidadeDAL.DAL_SUB

Namespace DAL
    Partial Public Class TribunalContasService


        ''' <summary>
        ''' Appends to L, in LClassif order and then DictFF order, a DTOTribunalContasReceita for
        ''' each classifier and FF pair whose totals do not sum to zero, and returns nothing.
        ''' </summary>
        Private Sub TribunalContas_Receitas_CriaLinhas(IDEscola As Integer,
                                                       Ano As Integer,
                                                       L As List(Of DALDTOs.DTOTribunalContasReceita),
                                                       LClassif As List(Of String),
                                                       DictFF As List(Of String),
                                                       Linhas As List(Of DALDTOs.DTOOrcamentoReceitaLinha),
                                                       LMovInicial As List(Of DALDTOs.DTOLancamentoContaPOC),
                                                       Mapeado As Dictionary(Of String, List(Of String)),
                                                       MovimentosPOC As List(Of DALDTOs.DTOLancamentoContaPOC),
                                                       ConsiderarReceitaComoRepSaldos As Boolean)

            ' Caches one description per classifier so the lookup in Linhas runs once per
            ' classifier, even though the classifier repeats for every FF.
            Dim Dict As New Dictionary(Of String, String)

            ''Receitas Não Cobradas a Liquidar
            Dim LNC = New ReceitaNaoCobradaService().GetReceitasNaoCobradasPorLiquidar_ParaTC(IDEscola, Ano)

            ''Guias Penhoradas
            Dim DictGuiasHonorarios As New Dictionary(Of String, List(Of DALDTOs.DTOGuiasDescriminadas))

            Dim MAnoServ As New AnoEconomicoConfService
            ' Rubric values of column 5, limited to the distinct FF numbers of that column; they
            ' are later subtracted per classifier and FF.
            Dim LRubricas = MAnoServ.GetListaRubricas(Ano, IDEscola, 5, New TabelasService().GetListaFontesFinanciamentoDaColuna(Ano, 5).Select(Function(x) x.Numero_FonteFianciamento).Distinct.ToList)

            ' Guide balances and rubric deductions are applied only in this mode; with
            ' ConsiderarReceitaComoRepSaldos set, neither adjusts the totals.
            If Not ConsiderarReceitaComoRepSaldos Then
                Dim MGuiasService As New GuiasService
                Dim MTabServ As New TabelasService
                For Each FF In DictFF
                    Dim PKFonteFinanciamento As Integer = MTabServ.GetPKFonteFinanciamentoPeloNumero(Ano, FF)
                    ' Keeps only guides with a non-zero Saldo as of 31 December of Ano.
                    Dim L2 = MGuiasService.GetListaGuiaDescriminada(0, Ano, IDEscola, PKFonteFinanciamento, New Date(Ano, 12, 31).Date, Nothing).Where(Function(x) x.Saldo <> 0).ToList

                    ''GUIAS PARA FF019
                    Dim PKFonteFinanciamento2 As Integer = MTabServ.GetPKFonteFinanciamentoPeloNumero(Ano, FF & "019")
                    ' A PK of 0 means no FF & "019" source exists for the year; when one does
                    ' exist, its guides are merged into the parent FF's list.
                    If PKFonteFinanciamento2 <> 0 Then
                        L2.AddRange(MGuiasService.GetListaGuiaDescriminada(0, Ano, IDEscola, PKFonteFinanciamento2, New Date(Ano, 12, 31).Date, Nothing).Where(Function(x) x.Saldo <> 0).ToList)
                    End If

                    If L2.Count > 0 Then
                        ' Only FFs with at least one guide get an entry. If DictFF holds the same
                        ' FF twice and it has guides, Add throws on the second occurrence.
                        DictGuiasHonorarios.Add(FF, L2)
                    End If
                Next
            End If

            For indexClassif As Integer = 0 To LClassif.Count - 1

                For Each sFF In DictFF

                    ''Valores obtidos
                    Dim _ClassificOrc As String = LClassif(indexClassif)
                    ' Mid keeps the first 11 characters, or the whole string if it is shorter, to
                    ' form the key used in Mapeado.
                    Dim _Classific As String = Mid(_ClassificOrc, 1, 11)
                    Dim Prev_Inicial As Double = 0
                    Dim SaldoAnterior As Double = 0
                    Dim Dotacoes_Inicial As Double = 0

                    ''Valores para calcular taxa de execução
                    Dim CobradoEmDividaDoCorrente As Double = 0
                    Dim Transf_Autarq As Double = 0
                    Dim REPSaldosDividaDoCorrente As Double = 0
                    Dim Rececitas_Nao_Cobradas As Double = 0

                    Dim _FF As String = sFF

                    ' Adds up every budget line that matches both the full classifier and the FF;
                    ' with no match, the budget totals stay at zero.
                    For Each LinhaOrc In Linhas.Where(Function(x) x._ClassificacaoOrc = _ClassificOrc And x._DescFF.PFF = _FF)

                        Dim IDLinha As Integer = LinhaOrc._PKOrcamentoReceitaValor

                        ' CobradoEmDividaDoCorrente and REPSaldosDividaDoCorrente receive the same
                        ' additions and the same subtractions throughout, so they always end with
                        ' equal values.
                        CobradoEmDividaDoCorrente += LinhaOrc._ValorRecebimentos

                        ''Caso não exista movimento inicial, não existe "movimentação incial. Esta está diretamente contida no orçamento inicial
                        If Mapeado.ContainsKey(_Classific) Then
                            If New String() {"15", "16", "17"}.Contains(Mid(_ClassificOrc, 1, 2)) And sFF <> FFService.GetFF_123(Ano, "") Then

                            Else
                                SaldoAnterior = MovimentosPOC.Where(Function(x) Mapeado(_Classific).Contains(x._ContaPOC)).Sum(Function(x) x._ValorDebito)
                            End If
                        End If

                        ''NOTA: EXISTEM LINHAS DA DA RECEITA AUTOMATICA PARA SERVICOS DA IGEFE
                        Dotacoes_Inicial += LinhaOrc._ValorOrcamentado

                        ''Receita Cobrada
                        REPSaldosDividaDoCorrente += LinhaOrc._ValorRecebimentos

                    Next

                    ''Receitas Não Cobradas a Liquidar
                    Dim MLNC As List(Of DALDTOs.DTOReceitaNaoCobrada) = LNC.Where(Function(x) x._ClassificacaoReceita = _ClassificOrc And x._FonteFinanciamento = _FF).ToList

                    ' Uncollected receivables are matched on the full classifier and the FF, and
                    ' their _Valor is summed.
                    If MLNC IsNot Nothing AndAlso MLNC.Count > 0 Then
                        Rececitas_Nao_Cobradas += MLNC.Sum(Function(x) x._Valor)
                    End If

                    If Not ConsiderarReceitaComoRepSaldos Then

                        ''NOTA: HONORAS JA FORA CONTADOS NA MATRIZ DA RECEITA
                        If DictGuiasHonorarios.ContainsKey(sFF) Then
                            ' Guides are matched by IDContaTC against the full classifier, and
                            ' their summed Saldo is added to both receipt totals.
                            Dim pL = DictGuiasHonorarios(sFF).Where(Function(x) x.IDContaTC = _ClassificOrc).ToList
                            Dim pValH As Double = 0
                            If pL IsNot Nothing AndAlso pL.Count > 0 Then
                                ''Possível receita a considerar
                                pValH = pL.Sum(Function(x) x.Saldo)
                            End If
                            ''Receita Cobrada
                            CobradoEmDividaDoCorrente += pValH
                            REPSaldosDividaDoCorrente += pValH
                        End If

                        Dim L_2 = LRubricas.Where(Function(x) x.Rubrica = _ClassificOrc And x.FF = _FF).ToList

                        Dim PP As Double = 0
                        If L_2 IsNot Nothing AndAlso L_2.Count > 0 Then PP = L_2.Sum(Function(x) x.Valor)

                        ' The rubric total for this classifier and FF is deducted from both
                        ' receipt totals; for example, receipts of 500 with a rubric of 120 leave
                        ' 380.
                        REPSaldosDividaDoCorrente -= PP
                        CobradoEmDividaDoCorrente -= PP
                    End If

                    ''Caso todos os valores a zero
                    If Dotacoes_Inicial + CobradoEmDividaDoCorrente + Transf_Autarq + REPSaldosDividaDoCorrente + Rececitas_Nao_Cobradas = 0 Then

                    Else
                        ' The description comes from the first line with this classifier, whatever
                        ' its FF, so every FF row of a classifier shares the same text.
                        If Not Dict.ContainsKey(_ClassificOrc) Then
                            Dim l1 = Linhas.FirstOrDefault(Function(x) x._ClassificacaoOrc = _ClassificOrc)
                            Dict.Add(_ClassificOrc, l1._DescricaoReceitaEstado)
                        End If
                        Dim _DescricaoOrcamento = Dict(_ClassificOrc)

                        ''Existem valores... define as linhas ao nível do classificador
                        Dim _TaxaDeExecucao As Double = 0
                        ' The rate is computed only when the initial appropriation is positive,
                        ' otherwise it stays 0; for example, 750 / 1000 * 100 gives 75.00.
                        If Dotacoes_Inicial > 0 Then
                            _TaxaDeExecucao = UtilService.Arredonda(REPSaldosDividaDoCorrente / Dotacoes_Inicial * 100, 2)
                        End If

                        ' The description gets the FF appended in parentheses. The REP total fills
                        ' several columns, and the other columns are fixed at 0.
                        L.Add(New DTOTribunalContasReceita(0, _ClassificOrc, _DescricaoOrcamento & " (" & sFF & ")", UtilService.Arredonda(Dotacoes_Inicial, 2),
                                                           0, UtilService.Arredonda(CobradoEmDividaDoCorrente, 2), UtilService.Arredonda(Transf_Autarq, 2), UtilService.Arredonda(REPSaldosDividaDoCorrente, 2),
                                                           0, UtilService.Arredonda(REPSaldosDividaDoCorrente, 2), 0, 0,
                                                           UtilService.Arredonda(REPSaldosDividaDoCorrente, 2), UtilService.Arredonda(Rececitas_Nao_Cobradas, 2), _TaxaDeExecucao, sFF)
                        )

                    End If


                Next

            Next

        End Sub


        ''' <summary>
        ''' Returns the bank reconciliation rows for the year loaded from FKAnoEconomico, using one
        ''' of two calculations depending on whether that year is before 2016.
        ''' </summary>
        Public Function GetTribunalContas_RecBancaria(PKTribunalContas As Integer, IDEscola As Integer, FKAnoEconomico As Integer) As List(Of DTOTribunalContasRecBancaria)

            Dim SAnoEconomico As New AnoEconomicoConfService
            Dim AE As New DALContab.D_AnoEconomico(FKAnoEconomico)
            ' For 2016 and later, the row data comes from the December bank reconciliation instead
            ' of the C012 map.
            If AE.Ano >= 2016 Then
                Return GetTribunalContas_RecBancaria_APartir2016(PKTribunalContas, IDEscola, AE.Ano)
            End If
            ''DO ANO 2009 para tras
            Dim L As New List(Of DTOTribunalContasRecBancaria)

            ' A non-zero PKTribunalContas skips all calculation and returns the empty list.
            If (PKTribunalContas = 0) Then

                Dim US As New UtilService
                ' The month defaults to December and is replaced by the month of DataTermo when
                ' the conta de gerência has one.
                Dim DataTermo As Integer = 12

                Dim IMPService As New ImpressoesService
                Dim ContaGerencSERVICE As New ContaGerenciaService

                Dim PKContaGerprimaria = ContaGerencSERVICE.GetPKContaGerencia(IDEscola, FKAnoEconomico)
                If PKContaGerprimaria <> 0 Then

                    Dim MContaGerenci As New ContabilidadeDAL.DALContab.M_ContaGerencia(PKContaGerprimaria)

                    If MContaGerenci.DataTermoHasValue Then DataTermo = MContaGerenci.DataTermo.Month
                Else
                    ' Without a conta de gerência for this school and year, no row is produced.
                    Return L
                End If

                Dim MLBANCOS = US.GetListaBancos

                ' The three tables returned are read by position: column totals, movements and
                ' summary.
                Dim dtt As List(Of DataTable) = IMPService.ImprimirMapaC012(IDEscola, AE.Ano, DataTermo, "")
                Dim DTVColunas As DataTable = dtt(0) ''COLUNAS PONTOS
                Dim DTV As DataTable = dtt(1) ''COLUNAS PONTOS
                Dim DtvResumo As DataTable = dtt(2) ''COLUNAS PONTOS

                Dim Banco = ""
                Dim Deposito = ""

                Dim Valor = 0.0
                Dim Valor_Depositos = 0.0
                Dim Saldo_Dezembro = 0.0
                Dim Valor_Cheques = 0.0
                Dim Entre_Depositos = 0.0
                Dim Valot_Total = 0.0

                For Each row As DataRow In DTVColunas.Rows
                    ' Deposito keeps the first non-blank NumConta, while Valor sums the Valor of
                    ' every row.
                    If Trim(Deposito) = "" Then
                        Deposito = MilaLia.Core.Extensions.Data.DataRows.Try(row, "NumConta", "")
                    End If

                    Valor += MilaLia.Core.Extensions.Data.DataRows.Try(row, "Valor", 0.0)
                Next

                ' The bank name is looked up from the first four characters of the account; an
                ' unknown prefix leaves Banco blank.
                If MLBANCOS.ContainsKey(Mid(Deposito, 1, 4)) Then
                    Banco = MLBANCOS(Mid(Deposito, 1, 4))
                End If

                For Each row As DataRow In DTV.Rows
                    Dim V As Double = MilaLia.Core.Extensions.Data.DataRows.Try(row, "Valor", 0.0)

                    ' Non-negative movement values add to Valor_Cheques, and negative ones to
                    ' Entre_Depositos, which therefore stays at or below zero.
                    If V >= 0 Then
                        Valor_Cheques += V
                    Else
                        Entre_Depositos += V
                    End If

                Next

                For Each row As DataRow In DtvResumo.Rows
                    Valor_Depositos += MilaLia.Core.Extensions.Data.DataRows.Try(row, "Debito", 0.0)
                    Saldo_Dezembro += MilaLia.Core.Extensions.Data.DataRows.Try(row, "Credito", 0.0)
                Next

                ' Example: deposits 1000, cheques 200, December balance 900 and Entre_Depositos
                ' -50 give 1000 + 200 - (900 - 50) = 350.
                Valot_Total = UtilService.Arredonda(Valor_Depositos + Valor_Cheques - (Saldo_Dezembro + Entre_Depositos), 2)

                L.Add(New DTOTribunalContasRecBancaria(PKTribunalContas, Banco, Deposito, UtilService.Arredonda(Valor, 2), UtilService.Arredonda(Valor_Depositos, 2), UtilService.Arredonda(Saldo_Dezembro, 2),
                                                       UtilService.Arredonda(Valor_Cheques, 2), UtilService.Arredonda(Entre_Depositos, 2), UtilService.Arredonda(Valot_Total, 2), UtilService.Arredonda(Valot_Total, 2), ""))

            Else

            End If

            Return L

        End Function

        ''' <summary>
        ''' Builds one row per December reconciliation deposit, then places the year's totals on a
        ''' single row so they are counted only once.
        ''' </summary>
        Public Function GetTribunalContas_RecBancaria_APartir2016(PKTribunalContas As Integer, IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOTribunalContasRecBancaria)

            Dim L As New List(Of DTOTribunalContasRecBancaria)
            If (PKTribunalContas = 0) Then
                Dim MRBService As New RecBancService

                ''DEZEMBRO
                Dim PKReconcBanc = MRBService.GetPKReconciliacaoBancaria(IDEscola, AnoEconomico, 12)

                Dim LMOV As List(Of DALDTOs.DTOMovRecBank) = MRBService.GetListaMovimentosFolhaCofre(12, AnoEconomico, IDEscola, False)

                Dim MLBANCOS = New UtilService().GetListaBancos

                ' Each deposit becomes its own row, and its debit and credit sums come from the
                ' safe sheet movements with the same ContaPOC.
                For Each row As DTODeposito In MRBService.GetListaDepositos(PKReconcBanc, AnoEconomico, 12)


                    Dim Banco = ""
                    Dim Deposito = row.Deposito
                    Dim Valor_Cheques_Cobrados As Double = 0
                    Dim Valor_Cheques_Emitidos_Nao_Cobrados As Double = 0

                    If MLBANCOS.ContainsKey(Mid(Deposito, 1, 4)) Then
                        Banco = MLBANCOS(Mid(Deposito, 1, 4))
                    End If

                    Dim ContaPOC = row._ContaPOC
                    For Each RowMOV In LMOV.Where(Function(x) x._ContaPOC = ContaPOC)
                        Valor_Cheques_Cobrados += RowMOV.Debito
                        Valor_Cheques_Emitidos_Nao_Cobrados += RowMOV.Credito
                    Next

                    L.Add(New DTOTribunalContasRecBancaria(PKTribunalContas, Banco, Deposito,
                                                           row.Valor, UtilService.Arredonda(Valor_Cheques_Cobrados, 2), UtilService.Arredonda(Valor_Cheques_Emitidos_Nao_Cobrados, 2), 0, 0,
                                                           UtilService.Arredonda(Valor_Cheques_Cobrados + Valor_Cheques_Emitidos_Nao_Cobrados, 2), 0, ""))

                Next

                Dim Valor_Adicionar = 0.0
                Dim Valor_Subtrair = 0.0

                For Each row1 As DTODiferenca In MRBService.GetListaDiferencas(12, AnoEconomico, IDEscola, False)

                    Dim vx = row1.Valor

                    ' A Tipo of "-" flips the sign before classifying the value. For example, +30,
                    ' "-" 20 and -5 give Valor_Adicionar 30 and Valor_Subtrair -25.
                    If row1.Tipo = "-" Then vx = -1 * vx

                    If vx >= 0 Then
                        Valor_Adicionar += vx
                    Else
                        Valor_Subtrair += vx
                    End If

                Next

                ' Adding one month to 1 December gives 1 January of the next year, so the previous
                ' balance read on that date is the year-end balance.
                Dim DataSAldoContab As Date = DateAdd(DateInterval.Month, 1, New Date(AnoEconomico, 12, 1).Date)
                Dim SaldoCont = New FolhaCofreService().GetSaldoAnteriorFolhaCofre(IDEscola, AnoEconomico, DataSAldoContab.ToShortDateString, False)
                Dim Saldo_Contabilistico = SaldoCont.Caixa_Credito


                Dim C = 1
                ' Only the first row in descending Saldo_Dezembro order receives the differences
                ' and totals; ties keep insertion order, and with no deposits nothing is set.
                For Each row2 In L.OrderByDescending(Function(x) x.Saldo_Dezembro)

                    If C = 1 Then
                        row2.Valor_Adicionar = UtilService.Arredonda(Valor_Adicionar, 2)
                        row2.Valor_Subtrair = UtilService.Arredonda(Valor_Subtrair, 2)

                        row2.Saldo_Contabilistico = Saldo_Contabilistico
                        ' Example: cheques 400 with Valor_Adicionar 30, deposits 300 and
                        ' Valor_Subtrair -25 give 400 + 30 - (300 - 25) = 155.
                        row2.Valot_Total = UtilService.Arredonda(row2.Valor_Cheques + Valor_Adicionar - (row2.Valor_Depositos + Valor_Subtrair), 2)
                    End If

                    C += 1
                Next


            Else


            End If

            Return L

        End Function


    End Class
End Namespace
