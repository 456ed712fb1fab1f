Imports DAL
Imports ContabilidadeDAL.DAL


Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports GalmelioDal
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Partial Public Class ContaGerenciaService


        ''' <summary>
        ''' Obtém a lista de registos (em DTOs) da Conta de Gerência de um ORCAMENTO de um determinado ano - Gerada no Estado 2023.
        ''' Este estado tem um conjunto de contas resumo que permite acompanhar de forma mais rápida a conta de gerência a partir do Balancete (e outros documentos) permitindo assim acompanhar
        ''' ao Concelho de Administração e á Contabilidade os novos saldos de abertura, débitos, créditos e saldos do período
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <returns></returns>
        Public Function GetContaGerenciaOrcamentoEstado2023(PKContaGerencia As Integer,
                                                            IDEscola As Integer,
                                                            Ano As Integer,
                                                            MesInicio As Integer,
                                                            MesFim As Integer,
                                                            DataInicioGerencia As DateTime,
                                                            LReqMesContab As List(Of DTORequisicaoFundosRubrica),
                                                            LDispMesContab As List(Of DTORequisicaoFundosRubrica),
                                                            LBalanceteJaneiro As List(Of DTOBalancete),
                                                            GuiasRepSaldos As List(Of DTOGuiaDescSaldos)) As List(Of DTOContGerenciaRegisto)

            Dim LORCGerr As New List(Of DTOContGerenciaRegisto)

            ' Zero means the account is built from the source documents. Any other value loads the
            ' rows already saved under that key.
            If PKContaGerencia = 0 Then
                '*** Vamos preencher de raiz a partir da DRO do ano anterior e do Balancete de Janeiro do mesmo ano (Deve estar encerrado por isso não tem diferenças)


                Dim fiu As String = Strings.Left(FFService.GetFF_111(Ano, ""), 3)

                Dim VencService As New VencimentosService
                Dim BalService As New BalanceteService

                '*** 1. Obter o dicionario de classificacoes economicas dos vencimentos do pessoal RUbrica, Classificacao
                Dim LClassifEco As Dictionary(Of String, String) = VencService.GetClassificacoesEconPessoal()
                Dim LClassifEco_Rub As New Dictionary(Of String, String)
                For Each rub As String In LClassifEco.Keys
                    LClassifEco_Rub(rub.Replace(".", "").Replace(" ", "")) = LClassifEco(rub)
                Next

                '*** 2. Obter a Lista de Classificacoes Economicas
                Dim ClassifEconService As New ClassificacaoEconomicaService
                Dim LCE As List(Of DTOClassificacaoEconomica) = ClassifEconService.GetClassificacoesEconomicas()
                Dim LCE_Rubr As New Dictionary(Of String, String)
                For Each ce As DTOClassificacaoEconomica In LCE
                    ' Keys use the dotted format, so lookups must use that format too. If two
                    ' entries share a key, the later one overwrites the earlier.
                    LCE_Rubr(ce.ToDotFormat_C1C2C3ALSA) = ce.Classif_Descricao
                Next

                '*** 3. Obter o Saldo Acumulado da DRO do ANO ANTERIOR
                Dim LSaldoRubAnoAnterior As New Dictionary(Of String, Double)

                Dim LContaGerenciaAnoAnterior As List(Of DTOContGerenciaRegisto) = New List(Of DTOContGerenciaRegisto)

                ' Only a period starting after 1 January looks for an earlier account in the same
                ' year. A January start takes its openings from the January trial balance instead.
                If DataInicioGerencia.Date > (New DateTime(DataInicioGerencia.Year, 1, 1)).Date Then
                    Dim AnoEconService As New AnoEconomicoConfService
                    Dim PKGerAnoAnt As Integer = GetPKContaGerencia(IDEscola, AnoEconService.GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                    If PKGerAnoAnt <> 0 Then
                        ' This recursive call always takes the saved-account branch because
                        ' PKGerAnoAnt is non-zero, and that branch reads only the key, so the
                        ' Nothing arguments are never used.
                        LContaGerenciaAnoAnterior = GetContaGerenciaOrcamentoEstado2023(PKGerAnoAnt, IDEscola, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    End If

                End If


                '4. SAldos DOs Vencimentos e Requisicoes - Para o ano
                Dim VF As String = "(" & FFService.GetFF_111(Ano, "") & ")"
                Dim LFF As List(Of String) = FFService.GetAllFF_111(Ano)

                ' This builds a parenthesised, comma-separated list of all the year's FF_111
                ' codes. For example, codes A and B give "(A, B)".
                VF = "(" & String.Join(", ", LFF) & ")"
                Dim LVencReq As List(Of DTOBalancete) = VencService.GetValoresFolhasVencReqFundosParaContaGerencia(IDEscola, Ano, MesInicio, MesFim, VF)
                For Each reg As DTOBalancete In LVencReq
                    Dim Valor_Saldo_AnoAnterior As Double = 0
                    ' Only Tipo_Rubrica 1 (personnel) rows are used from this query. All other
                    ' types are ignored.
                    Select Case reg.Tipo_Rubrica

                        Case 1
                            ' From 2023 the name is converted to the dotted format, so it matches
                            ' the codes in the earlier account and in the January trial balance.
                            If Ano >= 2023 Then
                                reg.Nome_Atividade = reg.Nome_Atividade.RubricaPessoalToDotFormat_C1C2C3ALSA()
                            End If


                            'Nome da rubrica de PEssoal
                            Dim RubDots As String = reg.Nome_Atividade
                            Dim Dispendido_Acumulado As Double = reg.Dispendido_Acumulado

                            '1. Tentar obter o saldo da Conta de Gerencia do Ano Anterior
                            If LContaGerenciaAnoAnterior.Count > 0 Then
                                Dim Itm As DTOContGerenciaRegisto = LContaGerenciaAnoAnterior.Find(Function(x) x.Codigo_Registo = RubDots)
                                If Itm IsNot Nothing Then
                                    Valor_Saldo_AnoAnterior = Itm.Valor_Saldo
                                    If LSaldoRubAnoAnterior.ContainsKey(RubDots) = False And Itm.Valor_Saldo <> 0 Then LSaldoRubAnoAnterior.Add(RubDots, Itm.Valor_Saldo)
                                End If
                            Else
                                'Se for o caso de ser tudo iniciado no inicio do ano (Janeiro) vou buscar os saldos ao balancete inicial do Ano (Janeiro)
                                Dim Itm As DTOBalancete = LBalanceteJaneiro.Find(Function(x) x.Nome_Rubrica = RubDots)
                                If Itm IsNot Nothing Then
                                    Valor_Saldo_AnoAnterior = Itm.Saldo_AnoAnterior
                                    If LSaldoRubAnoAnterior.ContainsKey(RubDots) = False And Itm.Saldo_AnoAnterior <> 0 Then LSaldoRubAnoAnterior.Add(RubDots, Itm.Saldo_AnoAnterior)
                                End If
                            End If

                            ' Rubrics with no opening balance, no requests and no spending produce
                            ' no row.
                            If Valor_Saldo_AnoAnterior <> 0 Or reg.Requisitado_Acumulado <> 0 Or Dispendido_Acumulado <> 0 Then
                                'A rubrica Descricao das rubricas de Vencimentos
                                Dim rubrica As String = reg.Nome_Atividade
                                Select Case rubrica.StartsWith("01")
                                    Case True
                                        ' This adds dots to undotted personnel codes. For example,
                                        ' "010203" becomes "01.0203" and then "01.02.03". The
                                        ' positions assume the code has no spaces before the dots
                                        ' are inserted.
                                        If rubrica.Length >= 6 AndAlso Strings.Mid(rubrica, 3, 1) <> "." Then
                                            rubrica = rubrica.Insert(2, ".")
                                            rubrica = rubrica.Insert(5, ".")
                                            rubrica = rubrica.Replace(" ", "")
                                        End If
                                End Select
                                ' Closing balance = opening + requested - spent. For example, 100
                                ' + 50 - 30 = 120, rounded to 2 decimals.
                                LORCGerr.Add(New DTOContGerenciaRegisto(0, "1", rubrica, reg.Nome_Rubrica, Valor_Saldo_AnoAnterior, reg.Requisitado_Acumulado, UtilService.Arredonda(Dispendido_Acumulado, 2), UtilService.Arredonda(Valor_Saldo_AnoAnterior + reg.Requisitado_Acumulado - Dispendido_Acumulado, 2), True, True))
                            End If
                    End Select
                Next

                '** Escoher Rubricas de Pessoal com saldo mas que estão no balancento Inicial do ano
                If MesInicio = 1 Then
                    For Each Rub As DTOBalancete In LBalanceteJaneiro.Where(Function(x) Strings.Left(x.Nome_Rubrica, 5) = "01.02")
                        ' LSaldoRubAnoAnterior holds only non-zero openings, so a rubric already
                        ' added in step 4 with a zero opening can be added again here. The
                        ' grouping at the end merges such rows.
                        If LSaldoRubAnoAnterior.ContainsKey(Rub.Nome_Rubrica) = False Then
                            Dim RubNome As String = ""
                            Dim Valor_Pago_Ano As Double = 0
                            Dim rubPessoal As String = Rub.Nome_Rubrica.Replace(".", "")
                            If LClassifEco_Rub.ContainsKey(rubPessoal) Then RubNome = LClassifEco_Rub(rubPessoal)
                            For Each DG As DTOGuiaDescSaldos In GuiasRepSaldos.Where(Function(x) x.Rubrica = Rub.Nome_Rubrica AndAlso x.Anulado = 0)
                                Valor_Pago_Ano += DG.Saldo
                            Next
                            ' Every guide row for this rubric that is not annulled is summed as
                            ' spent. For example, guides of 40 and 15 with an opening
                            ' balance of 100 give a closing balance of 45.
                            LORCGerr.Add(New DTOContGerenciaRegisto(0, "1", Rub.Nome_Rubrica, RubNome, Rub.Saldo_AnoAnterior, 0, UtilService.Arredonda(Valor_Pago_Ano, 2), UtilService.Arredonda(Rub.Saldo_AnoAnterior - Valor_Pago_Ano, 2), True, True))
                        End If
                    Next
                End If

                '5. Requisições de Fundos Concluidas do Mes (Backoffice) - A partir do ANO 2019
                'Vamos Agrupoar as rubricas de CE para poder aceder mais rápido....
                Dim LDispMesContabCasasDec As New Dictionary(Of String, DTOContGerenciaRegisto)
                For Each rfc As DTORequisicaoFundosRubrica In LReqMesContab
                    ' Only requests whose funding source matches the first three characters of the
                    ' year's FF_111 are counted. The same rule applies to returns below.
                    If Strings.Left(rfc.Nome_FF, 3) = fiu Then
                        Dim Rub As String = rfc.Nome_Rubrica.CLEconomicaToDotFormat_C1C2C3ALSA(rfc.Alinea_Rubrica, rfc.Sub_Alinea)
                        Dim Designacao As String = If(LCE_Rubr.ContainsKey(Rub), LCE_Rubr(Rub), "")
                        If LDispMesContabCasasDec.ContainsKey(Rub) = False Then
                            LDispMesContabCasasDec.Add(Rub, New DTOContGerenciaRegisto(0, "2", Rub, Designacao, 0.0, rfc.Valor_Rubrica, 0.0, rfc.Valor_Rubrica, True, True))
                        Else
                            Dim Item As DTOContGerenciaRegisto = LDispMesContabCasasDec(Rub)
                            Item.Valor_Debito = UtilService.Arredonda(Item.Valor_Debito + rfc.Valor_Rubrica, 2)
                            Item.Valor_Saldo = UtilService.Arredonda(Item.Saldo_AnoAnterior + Item.Valor_Debito - Item.Valor_Credito, 2)
                        End If
                    End If
                Next

                '6. DEvolução de Fundos Concluidas do Mes (Backoffice)
                For Each dfc As DTORequisicaoFundosRubrica In LDispMesContab
                    If Strings.Left(dfc.Nome_FF, 3) = fiu Then
                        Dim Rub As String = dfc.Nome_Rubrica.CLEconomicaToDotFormat_C1C2C3ALSA(dfc.Alinea_Rubrica, dfc.Sub_Alinea)
                        Dim Designacao As String = If(LCE_Rubr.ContainsKey(Rub), LCE_Rubr(Rub), "")
                        If LDispMesContabCasasDec.ContainsKey(Rub) = False Then
                            ' A return with no matching request starts a row with a negative
                            ' balance.
                            LDispMesContabCasasDec.Add(Rub, New DTOContGerenciaRegisto(0, "2", Rub, Designacao, 0.0, 0.0, dfc.Valor_Rubrica, -dfc.Valor_Rubrica, True, True))
                        Else
                            Dim Item As DTOContGerenciaRegisto = LDispMesContabCasasDec(Rub)
                            Item.Valor_Credito = UtilService.Arredonda(Item.Valor_Credito + dfc.Valor_Rubrica, 2)
                            Item.Valor_Saldo = UtilService.Arredonda(Item.Saldo_AnoAnterior + Item.Valor_Debito - Item.Valor_Credito, 2)
                        End If
                    End If
                Next

                '7 Rubricas do Balancete Final do Ano Anterior de NÃO PEssoal com saldos a transitar
                'Quando existe Conta de Gerência anterior no mesmo ano esta informação é obtida dessa CG
                If LContaGerenciaAnoAnterior.Count > 0 Then
                    ' When an earlier account exists in the same year, its type "2" closing
                    ' balances become this account's openings.
                    For Each l In LContaGerenciaAnoAnterior.FindAll(Function(x) x.Tipo_Registo = "2")
                        Dim Designacao As String = If(LCE_Rubr.ContainsKey(l.Codigo_Registo), LCE_Rubr(l.Codigo_Registo), "")
                        If LDispMesContabCasasDec.ContainsKey(l.Codigo_Registo) = False Then
                            LDispMesContabCasasDec.Add(l.Codigo_Registo, New DTOContGerenciaRegisto(0, "2", l.Codigo_Registo, Designacao, l.Valor_Saldo, 0.0, 0.0, UtilService.Arredonda(l.Valor_Saldo, 2), True, True))
                        Else
                            Dim Item As DTOContGerenciaRegisto = LDispMesContabCasasDec(l.Codigo_Registo)
                            Item.Saldo_AnoAnterior = UtilService.Arredonda(Item.Saldo_AnoAnterior + l.Valor_Saldo, 2)
                            Item.Valor_Saldo = UtilService.Arredonda(Item.Saldo_AnoAnterior + Item.Valor_Debito - Item.Valor_Credito, 2)
                        End If
                    Next
                Else
                    ' This is a string comparison on the first five characters, so names starting
                    ' with letters also pass. The next line drops any name that does not start
                    ' with a digit.
                    For Each Rub As DTOBalancete In LBalanceteJaneiro.Where(Function(x) Strings.Left(x.Nome_Rubrica, 5) > "01.03")
                        If Not IsNumeric(Strings.Left(Rub.Nome_Rubrica, 1)) Then Continue For
                        Dim Designacao As String = If(LCE_Rubr.ContainsKey(Rub.Nome_Rubrica), LCE_Rubr(Rub.Nome_Rubrica), "")
                        If LDispMesContabCasasDec.ContainsKey(Rub.Nome_Rubrica) = False Then
                            LDispMesContabCasasDec.Add(Rub.Nome_Rubrica, New DTOContGerenciaRegisto(0, "2", Rub.Nome_Rubrica, Designacao, Rub.Saldo_AnoAnterior, 0.0, 0.0, UtilService.Arredonda(Rub.Saldo_AnoAnterior, 2), True, True))
                        Else
                            Dim Item As DTOContGerenciaRegisto = LDispMesContabCasasDec(Rub.Nome_Rubrica)
                            Item.Saldo_AnoAnterior = UtilService.Arredonda(Item.Saldo_AnoAnterior + Rub.Saldo_AnoAnterior, 2)
                            Item.Valor_Saldo = UtilService.Arredonda(Item.Saldo_AnoAnterior + Item.Valor_Debito - Item.Valor_Credito, 2)
                        End If
                    Next
                End If


                '8. Requisicoes de Fundos Gratuitas (Descontavel, Não descontável e obejeto... vai ser tudo visto como classificacao 01. e pelas guias descontáveis)
                For Each Rub As DTOGuiaDescSaldos In GuiasRepSaldos.Where(Function(x) x.Anulado = 0)
                    Dim Designacao As String = If(LCE_Rubr.ContainsKey(Rub.Rubrica), LCE_Rubr(Rub.Rubrica), "")
                    Dim Dispendio As String = "2"
                    ' Guides count as personnel (type "1") only for codes starting with "01" that
                    ' are not material. All others are type "2".
                    If Rub.Rubrica.StartsWith("01") AndAlso Rub.Rubrica_Material = 0 Then Dispendio = "1"
                    ' The type is decided only when the code is first added. If a code is already
                    ' in the dictionary, it keeps the type it had, even if this guide would give
                    ' type "1".
                    If LDispMesContabCasasDec.ContainsKey(Rub.Rubrica) = False Then
                        LDispMesContabCasasDec.Add(Rub.Rubrica, New DTOContGerenciaRegisto(0, Dispendio, Rub.Rubrica, Designacao, 0.0, 0.0, Rub.Saldo, -Rub.Saldo, True, True))
                    Else
                        Dim Item As DTOContGerenciaRegisto = LDispMesContabCasasDec(Rub.Rubrica)
                        Item.Valor_Credito = UtilService.Arredonda(Item.Valor_Credito + Rub.Saldo, 2)
                        Item.Valor_Saldo = UtilService.Arredonda(Item.Saldo_AnoAnterior + Item.Valor_Debito - Item.Valor_Credito, 2)
                    End If
                Next

                '8.1 . Obter NAS GRFECS de Devoluccao IVA
                For Each Rub As DTOGuiaDescSaldos In GuiasRepSaldos.Where(Function(x) x.Devolucao_IVA = True)
                    Dim Designacao As String = If(LCE_Rubr.ContainsKey(Rub.Rubrica), LCE_Rubr(Rub.Rubrica), "")
                    'Vemos como um dispendios para obters os registos correspondentes nas colunas de Credito e Saldo Final....(Depois mais abaixo no detalhes com as GRFECS
                    If LDispMesContabCasasDec.ContainsKey(Rub.Rubrica) = False Then
                        LDispMesContabCasasDec.Add(Rub.Rubrica, New DTOContGerenciaRegisto(0, "2", Rub.Rubrica, Designacao, 0.0, 0.0, Rub.Saldo, -Rub.Saldo, True, True))
                    Else
                        Dim Item As DTOContGerenciaRegisto = LDispMesContabCasasDec(Rub.Rubrica)
                        Item.Valor_Credito = UtilService.Arredonda(Item.Valor_Credito + Rub.Saldo, 2)
                        Item.Valor_Saldo = UtilService.Arredonda(Item.Saldo_AnoAnterior + Item.Valor_Debito - Item.Valor_Credito, 2)
                    End If
                Next

                'Fim
                '*** Adicionar as lista de  contas da contabilidade como rubricas
                LORCGerr.AddRange(LDispMesContabCasasDec.Values)

                '*5
                Dim Lorg As List(Of DTOContGerenciaRegisto) = (From c In LORCGerr Group By c.Codigo_Registo, c.Tipo_Registo Into g = Group Select New DTOContGerenciaRegisto(0, Tipo_Registo, Codigo_Registo, g.First().Descricao_Registo, UtilService.Arredonda(g.Sum(Function(x) x.Saldo_AnoAnterior), 2), UtilService.Arredonda(g.Sum(Function(x) x.Valor_Debito), 2), UtilService.Arredonda(g.Sum(Function(x) x.Valor_Credito), 2), UtilService.Arredonda(g.Sum(Function(x) x.Valor_Saldo), 2), True, True)).ToList
                LORCGerr = Lorg

            Else
                '*** Obter de DB
                Dim ds As DataSet = DB.Select().From(M_ContaGerenciaOrcamentoEstado.Schema).Where(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim SaldoAnoAnterior As Double = 0
                    ' A null SaldoAnoAnterior is read as 0. The other columns fall back to the
                    ' defaults given to Try, and TipoRegisto defaults to "1".
                    If dr("SaldoAnoAnterior") IsNot DBNull.Value Then SaldoAnoAnterior = dr("SaldoAnoAnterior")
                    LORCGerr.Add(New DTOContGerenciaRegisto(dr.Try("PK_ContaGerenciaOrcamentoEstado", 0), dr.Try(Of String)("TipoRegisto", "1"), dr.Try(Of String)("CodigoRegisto", ""), dr.Try(Of String)("DescricaoRegisto", ""), SaldoAnoAnterior, dr.Try(Of Double)("ValorDebito", 0.0), dr.Try(Of Double)("ValorCredito", 0.0), dr.Try(Of Double)("ValorSaldo", 0.0), True, True))
                Next
            End If


            Return LORCGerr
        End Function


    End Class

End Namespace
