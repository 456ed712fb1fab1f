' Checks a school's opening balances for a fiscal year against the trial balance, the fixed-asset
' inventory and the stock figures, and collects every mismatch found. The function loads the
' trial-balance rows and the opening-balance rows once, then runs a series of comparisons. Each
' comparison sums the opening balances of one origin type and compares that sum with its matching
' source after both are rounded to cents. A mismatch adds a DTOValidadorDadosGerais holding 0, a
' label and a Portuguese message, and a match adds nothing. Step order matters because the
' funding-total check reuses the prior-year values captured by the first three checks.
Imports System.Data.SqlClient
Imports SubSonic
Imports ContabilidadeDAL.DTOs
Imports Zentebex.BLLBase
Imports InovarRecorrenteDAL
Imports InovarProfissionalDAL
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels
Imports Inovar.InSigmaDAL
Imports Inovar.InSigmaDAL.Modelos
Imports System.Data.Entity

Namespace DAL

    Partial Public Class ValidacaoService


        ''' <summary>
        ''' Mes and UsaASE are used only when fetching the trial balance and the ASE stock, and
        ''' EndPointCIBE only by the opening-balance service calls; the result is empty when every
        ''' check agrees.
        ''' </summary>
        Public Function Check_SaldosIniciaisComBalancete(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaASE As Boolean, EndPointCIBE As String) As List(Of DTOValidadorDadosGerais)
            Dim ListReturn As New List(Of DTOValidadorDadosGerais)
            Dim _BalanceteService As New BalanceteService
            Dim ListBalancete As List(Of DTOBalancete) = _BalanceteService.GetBalancete(IDEscola, AnoEconomico, Mes, False, UsaASE)

            Dim _SaldosIniciaisService As New SaldosIniciaisService
            Dim ListSaldos As List(Of DTOSaldosIniciais) = _SaldosIniciaisService.GetValoresSaldoInicial(AnoEconomico, IDEscola, EndPointCIBE)

            Dim ValorBalancete As Double = 0
            Dim ValorSaldos As Double = 0

            ' Each of the first three checks sums the Valor of the opening balances whose Tipo
            ' equals one origin's NomeReduzido, then compares it with the Saldo_AnoAnterior of the
            ' trial-balance row with the matching rubric name.
            Dim TotalSaldos As Double = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.SALDOSDESCVENC.NomeReduzido).Sum(Function(x) x.Valor)
            Dim Balancete As DTOBalancete = ListBalancete.Find(Function(x) x.Nome_Rubrica = "D. Vencimentos")
            ' This is declared outside the If because the funding-total step subtracts it; if the
            ' rubric row is missing, the check is skipped and the value stays 0.
            Dim _Saldos_AnoAnterior_1 As Double = 0
            If Balancete IsNot Nothing Then
                _Saldos_AnoAnterior_1 = Balancete.Saldo_AnoAnterior
                ' Math.Round(x, 2) rounds half to even, so 1200.004 and 1199.996 both become
                ' 1200.00 and pass, which keeps tiny Double differences from raising false
                ' mismatches.
                If Math.Round(_Saldos_AnoAnterior_1, 2) <> Math.Round(TotalSaldos, 2) Then
                    Dim MSG As String = "O valor do balancete de anos anteriores (" & _Saldos_AnoAnterior_1.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & TotalSaldos.ToString("0.00") & ")"
                    ListReturn.Add(New DTOValidadorDadosGerais(0, "D. Vencimentos", MSG))
                End If
            End If

            TotalSaldos = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.RECEITAARR.NomeReduzido).Sum(Function(x) x.Valor)
            Balancete = ListBalancete.Find(Function(x) x.Nome_Rubrica = "Coluna 5")
            Dim _Saldos_AnoAnterior_2 As Double = 0
            If Balancete IsNot Nothing Then
                _Saldos_AnoAnterior_2 = Balancete.Saldo_AnoAnterior
                If Math.Round(_Saldos_AnoAnterior_2, 2) <> Math.Round(TotalSaldos, 2) Then
                    Dim MSG As String = "O valor do balancete de anos anteriores (" & _Saldos_AnoAnterior_2.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & TotalSaldos.ToString("0.00") & ")"
                    ListReturn.Add(New DTOValidadorDadosGerais(0, "Coluna 5", MSG))
                End If
            End If

            TotalSaldos = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.CONTCARTOES.NomeReduzido).Sum(Function(x) x.Valor)
            Balancete = ListBalancete.Find(Function(x) x.Nome_Rubrica = "Coluna 6")
            Dim _Saldos_AnoAnterior_3 As Double = 0
            If Balancete IsNot Nothing Then
                _Saldos_AnoAnterior_3 = Balancete.Saldo_AnoAnterior
                If Math.Round(_Saldos_AnoAnterior_3, 2) <> Math.Round(TotalSaldos, 2) Then
                    Dim MSG As String = "O valor do balancete de anos anteriores (" & _Saldos_AnoAnterior_3.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & TotalSaldos.ToString("0.00") & ")"
                    ListReturn.Add(New DTOValidadorDadosGerais(0, "Coluna 6", MSG))
                End If
            End If

            TotalSaldos = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.SALDOSFF.NomeReduzido).Sum(Function(x) x.Valor)

            Dim Balancette As List(Of DTOBalancete) = ListBalancete
            ' This sums Saldo_AnoAnterior over every trial-balance row, including the three rubric
            ' rows already checked.
            Dim Pai As Double = Balancette.Sum(Function(x) x.Saldo_AnoAnterior)

            ' The funding total is the full sum minus the three rubrics: with Pai 10000 and
            ' rubrics 1500, 300 and 200, ValorBalancete is 8000 and is compared with the SALDOSFF
            ' sum. This check always runs, and with no rows on either side both values are 0 and
            ' it passes.
            ValorBalancete = Pai - _Saldos_AnoAnterior_1 - _Saldos_AnoAnterior_2 - _Saldos_AnoAnterior_3 'total fontes financimanto
            ValorSaldos = TotalSaldos
            If Math.Round(ValorBalancete, 2) <> Math.Round(ValorSaldos, 2) Then
                Dim MSG As String = "O valor do balancete de anos anteriores (" & ValorBalancete.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & ValorSaldos.ToString("0.00") & ")"
                ListReturn.Add(New DTOValidadorDadosGerais(0, "Total Fontes Financiamento", MSG))
            End If

            ' For fixed assets, TotalSaldos now holds the depreciation sum and TotalSaldosValor
            ' the acquisition sum, and each is checked separately against the inventory.
            TotalSaldos = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.IMOBILIZADO.NomeReduzido).Sum(Function(x) x.ValorAmortizacao)
            Dim TotalSaldosValor = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.IMOBILIZADO.NomeReduzido).Sum(Function(x) x.Valor)
            Dim ValorImob As Double = 0
            Dim ValorImob_valor As Double = 0

            ' The inventory result is enumerated through .Value, so both sums run over the values
            ' of key/value entries.
            Dim Imobilizados = _SaldosIniciaisService.DevSaldosIniciaisInventario(AnoEconomico, EndPointCIBE)
            ValorImob = Imobilizados.Sum(Function(x) x.Value.ValorAmortizacao)
            ValorImob_valor = Imobilizados.Sum(Function(x) x.Value.Valor)
            If Math.Round(ValorImob_valor, 2) <> Math.Round(TotalSaldosValor, 2) Then
                Dim MSG As String = "O valor de aquisição do inventário (" & ValorImob_valor.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & TotalSaldosValor.ToString("0.00") & ")"
                ListReturn.Add(New DTOValidadorDadosGerais(0, "Imobilizado", MSG))
            End If

            ' ValorImob holds the inventory depreciation here and is reused below for stock.
            If Math.Round(ValorImob, 2) <> Math.Round(TotalSaldos, 2) Then
                Dim MSG As String = "O valor das amortizações do inventário (" & ValorImob.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & TotalSaldos.ToString("0.00") & ")"
                ListReturn.Add(New DTOValidadorDadosGerais(0, "Imobilizado", MSG))
            End If

            '================================================================================
            'Vai buscar as existencias da contabilidade

            Dim _ExistenciasService As New ExistenciasService
            ' Stock is read for trimester 1 of the year, and only items with a non-empty _ContaPOC
            ' count toward the accounting total.
            Dim _existencias_Contabilidade = _ExistenciasService.GetExistenciasDoTrimestre(AnoEconomico, 1, False, False, False)
            Dim _Existencias_COM_Conta_Contabilidade = _existencias_Contabilidade.FindAll(Function(x) Not String.IsNullOrEmpty(x._ContaPOC))
            '-----------------------------------------
            TotalSaldos = ListSaldos.FindAll(Function(x) x.Tipo = OrigemLancamento.SIEXIST.NomeReduzido).Sum(Function(x) x.Valor)
            '================================================================================

            Dim Existencias_Contabilidade As Double = _Existencias_COM_Conta_Contabilidade.Sum(Function(x) x._ExistInicialFinal)
            Dim Existencias_ASE As Double = 0
            Dim strASE As String = ""

            ' With ASE on, the prior-trimester column of trimester 1's goods balance is added,
            ' excluding lines whose Tipo_Linha is 4.
            If UsaASE Then
                Dim _AnoEconomicoService As New InovarServices.SASE.AnoEconomicoService
                Dim PK_AnoEconomico As Integer = _AnoEconomicoService.GetPKAnoEconomico(AnoEconomico)
                Dim AnoEconomicoTrim As List(Of InovarServices.DALDTOsSASE.DTOAnoEconomicoTrimestre) = _AnoEconomicoService.GetAnoEconomicoTrimestres(PK_AnoEconomico)
                Dim trim1 As InovarServices.DALDTOsSASE.DTOAnoEconomicoTrimestre = AnoEconomicoTrim.Find(Function(x) x.Trimestre = 1)
                ' If trimester 1 is not found, Existencias_ASE stays 0, yet the label below still
                ' gets " + ASE".
                If trim1 IsNot Nothing Then
                    Dim _ExistenciasService2 As New InovarServices.SASE.ExistenciasService
                    Dim Balanco As List(Of InovarServices.DALDTOsSASE.DTOLinhaBalancoMercadorias) = _ExistenciasService2.GetBalancoMercadorias(trim1.PK_AnoEconomicoTrimestre, True)
                    Existencias_ASE = Balanco.FindAll(Function(x) x.Tipo_Linha <> 4).Sum(Function(x) x.Trimestre_Anterior)
                End If
                strASE = " + ASE"
            End If

            ' ValorImob now means total stock, accounting plus ASE, and no longer refers to fixed
            ' assets.
            ValorImob = Existencias_Contabilidade + Existencias_ASE

            If Math.Round(ValorImob, 2) <> Math.Round(TotalSaldos, 2) Then
                Dim MSG As String = "O valor total das existências (" & ValorImob.ToString("0.00") & ") é diferente do valor dos saldos iniciais (" & TotalSaldos.ToString("0.00") & ")"
                ' The label shows whether ASE stock was included in the compared total.
                ListReturn.Add(New DTOValidadorDadosGerais(0, "Existências (Contabilidade" & strASE & ")", MSG))
            End If

            ' Mismatches appear in check order, with up to two entries labelled Imobilizado.
            Return ListReturn
        End Function


    End Class

End Namespace
