' Builds the eight opening-balance rows (type codes "1" to "8") for a school's management account
' in a given economic year. When the account is already saved, its stored rows are read back.
' Otherwise the rows are computed in one of two ways. If the account starts after 1 January, they
' come from the closing balances of the account that precedes it. If it starts on 1 January, they
' come from the previous year's December trial balance, plus the current year's cash and deposit
' balances. Computed rows carry id 0 and put their amount in the sixth constructor argument, the
' slot that the persisted branch fills from ValorDebito.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab

Namespace DAL
    Partial Public Class ContaGerenciaService
        ''' <summary>
        ''' UsaSase is used only in the trial-balance path. DataInicioGerencia is used both for the
        ''' 1 January test and to look up the preceding account.
        ''' </summary>
        Private Function GetContaGerenciaSaldoAnterior(PKContaGerencia As Integer, IDEscola As Integer, AnoEconomico As Integer, DataInicioGerencia As Date, UsaSase As Boolean) As List(Of DTOContGerenciaRegisto)

            Dim Registos As New List(Of DTOContGerenciaRegisto)

            ' A key of 0 means the account has no stored rows yet, so the opening balances are
            ' derived instead of loaded.
            If PKContaGerencia = 0 Then

                'Verificar se não existe uma gerência a quem nós possamos ir buscar os saldone do numerario e depositos
                If DataInicioGerencia.Date > New Date(AnoEconomico, 1, 1).Date Then

                    'tentar obter uma gerencia imediatamente antes da data inicio da gerencia
                    Dim anoService As New AnoEconomicoConfService
                    ' The year's primary key comes from AnoEconomicoConfService, and the start
                    ' date is passed on so that the account just before it can be found. A result
                    ' of 0 means no such account exists. For example, a start of 1 March 2023 in
                    ' year 2023 reaches this lookup, while a start of 1 January 2023 goes to the
                    ' trial-balance branch.
                    Dim PKGerenciaAnterior As Integer = GetPKContaGerencia(IDEscola, anoService.GetPKAnoEconomico(IDEscola, AnoEconomico), DataInicioGerencia)

                    If PKGerenciaAnterior = 0 Then
                        ' With no preceding account, all eight codes are still emitted with zero
                        ' amounts, so callers always receive the full set of rows in this branch.
                        Registos.Add(New DTOContGerenciaRegisto(0, "1", "", "Dotações do Orçamento do Estado", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "2", "", "Dotações do Orçamento de Desp. c/ Comp. Receita", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "3", "", "Descontos em Vencimentos e Salários", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "4", "", "Fundo de Manutenção", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "5", "", "Importâncias Consignadas a Fins Específicos", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "6", "", "Importâncias Cobradas a Entregar nos Cofres do Tesouro", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "7", "", "Valor Em Cofre", 0, 0, 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "8", "", "Valor em Depósito", 0, 0, 0, 0, True, False))
                    Else
                        ' The preceding account's closing balances become this account's opening
                        ' balances. The empty string and Nothing are passed through unchanged to
                        ' GetContaGerenciaSaldoSeguinte.
                        Dim RegistosSaldoSeguinte As List(Of DTOContGerenciaRegisto) = GetContaGerenciaSaldoSeguinte(PKGerenciaAnterior, IDEscola, AnoEconomico, "", Nothing)
                        Dim ValorDotacOtaoEstado As Double = 0
                        Dim ValorDotacaoOrcamento As Double = 0
                        Dim ValorDesconto As Double = 0
                        Dim ValorFundoManutencao As Double = 0
                        Dim ValorConsignacao As Double = 0
                        Dim ValorImportCobrar As Double = 0
                        Dim ValorCofre As Double = 0
                        Dim ValorDeposito As Double = 0

                        ' Each code is looked up separately with FirstOrDefault. If a code
                        ' repeats, only its first row counts. If a code is absent, the result is
                        ' Nothing and the matching value stays 0 in the checks below.
                        Dim RegistoDotacaoEstado As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "1").FirstOrDefault
                        Dim RegistoDotacao As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "2").FirstOrDefault
                        Dim RegistoDesconto As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "3").FirstOrDefault
                        Dim RegistoFundoManutencao As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "4").FirstOrDefault
                        Dim RegistoConsignacao As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "5").FirstOrDefault
                        Dim RegistoCobrar As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "6").FirstOrDefault
                        Dim RegistoCofre As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "7").FirstOrDefault
                        Dim RegistoDeposito As DTOContGerenciaRegisto = RegistosSaldoSeguinte.Where(Function(x) x.Tipo_Registo = "8").FirstOrDefault

                        ' Only Valor_Credito of the preceding closing row is carried over; its
                        ' other amounts are ignored.
                        If RegistoDotacaoEstado IsNot Nothing Then
                            ValorDotacOtaoEstado = RegistoDotacaoEstado.Valor_Credito
                        End If
                        If RegistoDotacao IsNot Nothing Then
                            ValorDotacaoOrcamento = RegistoDotacao.Valor_Credito
                        End If
                        If RegistoDesconto IsNot Nothing Then
                            ValorDesconto = RegistoDesconto.Valor_Credito
                        End If
                        If RegistoFundoManutencao IsNot Nothing Then
                            ValorFundoManutencao = RegistoFundoManutencao.Valor_Credito
                        End If
                        If RegistoConsignacao IsNot Nothing Then
                            ValorConsignacao = RegistoConsignacao.Valor_Credito
                        End If
                        If RegistoCobrar IsNot Nothing Then
                            ValorImportCobrar = RegistoCobrar.Valor_Credito
                        End If
                        If RegistoCofre IsNot Nothing Then
                            ValorCofre = RegistoCofre.Valor_Credito
                        End If
                        If RegistoDeposito IsNot Nothing Then
                            ValorDeposito = RegistoDeposito.Valor_Credito
                        End If

                        ' Every amount passes through UtilService.Arredonda with 2 before it is
                        ' stored. The descriptions and codes match the zero-row list above, so
                        ' both branches produce rows of the same shape.
                        Registos.Add(New DTOContGerenciaRegisto(0, "1", "", "Dotações do Orçamento do Estado", 0, UtilService.Arredonda(ValorDotacOtaoEstado, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "2", "", "Dotações do Orçamento de Desp. c/ Comp. Receita", 0, UtilService.Arredonda(ValorDotacaoOrcamento, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "3", "", "Descontos em Vencimentos e Salários", 0, UtilService.Arredonda(ValorDesconto, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "4", "", "Fundo de Manutenção", 0, UtilService.Arredonda(ValorFundoManutencao, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "5", "", "Importâncias Consignadas a Fins Específicos", 0, UtilService.Arredonda(ValorConsignacao, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "6", "", "Importâncias Cobradas a Entregar nos Cofres do Tesouro", 0, UtilService.Arredonda(ValorImportCobrar, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "7", "", "Valor Em Cofre", 0, UtilService.Arredonda(ValorCofre, 2), 0, 0, True, False))
                        Registos.Add(New DTOContGerenciaRegisto(0, "8", "", "Valor em Depósito", 0, UtilService.Arredonda(ValorDeposito, 2), 0, 0, True, False))
                    End If

                Else

                    '***********************Ano económico gerão balancete************************
                    'neste caso os saldos transitados deverão ser vindos do balancete
                    'no ano económico em que os dados foram inseridos na gerência só deverão ser utilizados os dados relativos ao dotação do estado ou dotação do orçamento.
                    'para o restante usar os dados vindor do balancete o saldo transitado

                    Dim BalanceteService As New BalanceteService

                    'vamos precisar das dotacções orçamentais anteriores. logo ir buscar o balancede de ano

                    Dim AnoEconomicoService As New AnoEconomicoConfService
                    ' These accumulators map to output codes in order: Saldo110 to "1",
                    ' SaldoDotacao to "2", Saldo3 to "3", Saldo4 to "4", Saldo5 to "5" and Saldo6
                    ' to "6". The last two hold cash and deposit for codes "7" and "8".
                    Dim Saldo110 As Double = 0
                    Dim SaldoDotacao As Double = 0
                    Dim Saldo3 As Double = 0
                    Dim Saldo4 As Double = 0
                    Dim Saldo5 As Double = 0
                    Dim Saldo6 As Double = 0
                    Dim SaldoNumerario As Double = 0
                    Dim SaldoDeposito As Double = 0

                    ' The December trial balance of the previous year (AnoEconomico - 1) is read,
                    ' and only rows with a non-zero carried-forward balance are summed.
                    Dim Balancete As List(Of DTOBalancete) = BalanceteService.GetBalancete(IDEscola, AnoEconomico - 1, 12, False, UsaSase)
                    For Each reg In Balancete.Where(Function(x) x.Saldo_Transitar <> 0)
                        ' Rows tied to a budget heading (FK_Rubrica not 0) are split by funding
                        ' source. A name equal to FFService.GetFF_111 for this year feeds code
                        ' "1", and every other source feeds code "2".
                        If reg.FK_Rubrica <> 0 Then
                            If reg.Nome_FonteFinanc = FFService.GetFF_111(AnoEconomico, "") Then
                                Saldo110 = Saldo110 + reg.Saldo_Transitar
                            Else
                                SaldoDotacao = SaldoDotacao + reg.Saldo_Transitar
                            End If
                        Else
                            ' Rows without a heading are split by Tipo_Rubrica. Type 2 rows are
                            ' matched by name, case-insensitively through UCase: "COLUNA 5" goes
                            ' to code "4", "COLUNA 6" to "5" and "COLUNA 7" to "6". For example, a
                            ' type 2 row named "Coluna 6" with balance 50 adds 50 to Saldo5. Type
                            ' 2 rows with any other name are dropped, and all non-type-2 rows go
                            ' to code "3".
                            If reg.Tipo_Rubrica = 2 Then
                                Select Case UCase(reg.Nome_Rubrica)
                                    Case "COLUNA 5"
                                        Saldo4 = Saldo4 + reg.Saldo_Transitar

                                    Case "COLUNA 6"
                                        Saldo5 = Saldo5 + reg.Saldo_Transitar

                                    Case "COLUNA 7"
                                        Saldo6 = Saldo6 + reg.Saldo_Transitar

                                End Select
                            Else
                                Saldo3 = Saldo3 + reg.Saldo_Transitar
                            End If
                        End If
                    Next

                    'vamos ao saldos da fonte de financiamento 5111, 5122, 5123, 5124
                    Dim DTOSaldoAnoEconomico As DTOSaldosAnoEconomico = AnoEconomicoService.PreencheDTOSaldos(AnoEconomico, IDEscola)
                    ' Cash and deposit are not taken from the trial balance. They come from
                    ' PreencheDTOSaldos for the current AnoEconomico, not the previous one.
                    SaldoNumerario = DTOSaldoAnoEconomico.SaldoNumerario
                    SaldoDeposito = DTOSaldoAnoEconomico.SaldoDeposito


                    ' The row order and descriptions are the same as in the other computed branch,
                    ' so consumers can rely on codes "1" to "8" whichever path produced them.
                    Registos.Add(New DTOContGerenciaRegisto(0, "1", "", "Dotações do Orçamento do Estado", 0, UtilService.Arredonda(Saldo110, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "2", "", "Dotações do Orçamento de Desp. c/ Comp. Receita", 0, UtilService.Arredonda(SaldoDotacao, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "3", "", "Descontos em Vencimentos e Salários", 0, UtilService.Arredonda(Saldo3, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "4", "", "Fundo de Manutenção", 0, UtilService.Arredonda(Saldo4, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "5", "", "Importâncias Consignadas a Fins Específicos", 0, UtilService.Arredonda(Saldo5, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "6", "", "Importâncias Cobradas a Entregar nos Cofres do Tesouro", 0, UtilService.Arredonda(Saldo6, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "7", "", "Valor Em Cofre", 0, UtilService.Arredonda(SaldoNumerario, 2), 0, 0, True, False))
                    Registos.Add(New DTOContGerenciaRegisto(0, "8", "", "Valor em Depósito", 0, UtilService.Arredonda(SaldoDeposito, 2), 0, 0, True, False))
                End If
            Else

                ' Saved account: every stored row with this FK_ContaGerencia is loaded. The query
                ' has no ordering and no count check, so the number of rows and their order are
                ' whatever the table holds.
                Dim RegistosPersistidos As DataSet = DB.Select().From(M_ContaGerenciaSaldoAnterior.Schema).Where(M_ContaGerenciaSaldoAnterior.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
                For Each rowregisto As DataRow In RegistosPersistidos.Tables(0).Rows
                    ' The columns map to constructor arguments as follows: ValorDebito goes to the
                    ' sixth, ValorCredito to the seventh and ValorSaldo to the eighth. CInt, CStr
                    ' and CDbl throw InvalidCastException if any of these columns holds DBNull.
                    Registos.Add(New DTOContGerenciaRegisto(CInt(rowregisto.Item("PK_ContaGerenciaSaldoAnterior")), CStr(rowregisto.Item("TipoRegisto")), "", CStr(rowregisto.Item("DescricaoRegisto")), 0, CDbl(rowregisto.Item("ValorDebito")), CDbl(rowregisto.Item("ValorCredito")), CDbl(rowregisto.Item("ValorSaldo")), True, False))
                Next
            End If

            ' The list is built fresh on every call.
            Return Registos

        End Function


    End Class

End Namespace
