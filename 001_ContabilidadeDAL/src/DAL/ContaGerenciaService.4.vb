' Builds the rows of one school's management account for a period, each carrying an opening
' balance, a debit, a credit and a closing balance equal to opening plus debit minus credit. Years
' from 2023 go to GetContaGerenciaOrcamentoEstado2023. Earlier years either reload the rows stored
' under a given account key or, when the key is 0, rebuild them from VencimentosService totals,
' the requisition and disbursement lists, the January trial balance and the GuiasRepSaldos
' entries. Opening balances come from an earlier account in the same year when one exists,
' otherwise from the January trial balance. That earlier account is fetched by a recursive call
' that only takes the stored-row path.
Imports System.Data.SqlClient
Imports SubSonic
Imports Galmelio.MVC.GalmelioMessages
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports GalmelioDAL
Imports MilaLia.Core.Extensions.Data
Imports GalmelioServices

Namespace DAL
    Partial Public Class ContaGerenciaService
#Region "Calculos para Preencher a Conta de Gerencia de Estado"

#Region "Conta de Gerencia de Estado - Parte 1 : Receita Orçamental"

        ''' <summary> Função que vai obter os dados da Parte1:Receita Orçamental para a Conta de Gerência de Estado </summary>
        Public Function GetContaGerenciaOrcamentoEstado(PKContaGerencia As Integer, IDEscola As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer, DataInicioGerencia As Date, ByVal LReqMesContab As List(Of DTORequisicaoFundosRubrica), ByVal LDispMesContab As List(Of DTORequisicaoFundosRubrica), LBalanceteJaneiro As List(Of DTOBalancete), ByVal GuiasRepSaldos As List(Of DTOGuiaDescSaldos)) As List(Of DTOContGerenciaRegisto)
            ' Only years before 2023 are handled in this function; later years keep the same
            ' arguments and are passed to GetContaGerenciaOrcamentoEstado2023 at the end.
            If Ano < 2023 Then
                Dim LRetorno = New List(Of DTOContGerenciaRegisto)
                'Se não existir nenhuma CG nova neste ano vai buscar tudo aos movimentos contabilísticos
                If PKContaGerencia = 0 Then
                    ' Only the first three characters are kept, because requisitions and
                    ' disbursements below are matched on the first three characters of their
                    ' Nome_FF.
                    Dim FFPrincipal = Left(FFService.GetFF_111(Ano, ""), 3)

                    'Vai obter os Valores tanto dos Vencimentos e RF como do Lançamento Manual de Retenções referentes a IRS, Segurança Social e CGA
                    Dim VencimentosService = New VencimentosService
                    Dim BalanceteService = New BalanceteService
                    ' Maps a heading name to its economic classification; it is only used for
                    ' headings added from the January trial balance, and a name not in it gets an
                    ' empty classification.
                    Dim DictClassificacoes = VencimentosService.GetClassificacoesEconPessoal
                    Dim dictTmp = New Dictionary(Of String, Double)
                    ' Stays empty unless an earlier account is found, and its Count decides
                    ' whether openings come from that account or from LBalanceteJaneiro.
                    Dim LContaGerencia2013 = New List(Of DTOContGerenciaRegisto)
                    ' A period that starts after 1 January of its year may follow an earlier
                    ' account in the same year. That account's closing balances then become this
                    ' period's openings.
                    If DataInicioGerencia.Date > New DateTime(DataInicioGerencia.Year, 1, 1).Date Then
                        Dim AnoEconPrev As AnoEconomicoConfService = New AnoEconomicoConfService
                        Dim PKContaGerenciaPrev = GetPKContaGerencia(IDEscola, AnoEconPrev.GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                        If PKContaGerenciaPrev <> 0 Then
                            ' Ano is passed as 0, so the call takes the pre-2023 branch, and
                            ' PKContaGerenciaPrev is nonzero, so it only reads stored rows. The
                            ' Nothing arguments are never read on that path.
                            LContaGerencia2013 = GetContaGerenciaOrcamentoEstado(PKContaGerenciaPrev, IDEscola, 0, 0, 0, Nothing, Nothing, Nothing, Nothing, Nothing)
                        End If
                    End If
                    ' A parenthesised, comma-separated list of fund sources: a single entry by
                    ' default, with GetFF242 added for 2014 and 2015, and every entry from
                    ' GetAllFF_111 from 2020 on.
                    Dim FFs = "(" & FFService.GetFF_111(Ano, "") & ")"
                    Select Case Ano
                        Case 2014, 2015

                            FFs = "(" & FFService.GetFF_111(Ano, "") & ", " & VencimentosService.GetFF242(Ano) & ")"

                        Case Is >= 2020
                            Dim LFFs = FFService.GetAllFF_111(Ano)
                            FFs = "(" & String.Join(", ", LFFs) & ")"

                        Case Else

                    End Select
                    ' Each returned item is a heading with its accumulated requested and spent
                    ' amounts; only items with Tipo_Rubrica 1 are turned into rows here.
                    Dim LValoresTot = VencimentosService.GetValoresFolhasVencReqFundosParaContaGerencia(IDEscola, Ano, MesInicio, MesFim, FFs)
                    For Each Rubrica In LValoresTot
                        Select Case Rubrica.Tipo_Rubrica
                            Case 1 'Despesas
                                ' Opening balance for this heading. It stays 0 when neither the
                                ' earlier account nor the January trial balance has a line with
                                ' the same name.
                                Dim Saldo2013 = 0.0
                                Dim NomeAtividade = Rubrica.Nome_Atividade
                                Dim TSaldoAnoAnterior = Rubrica.Dispendido_Acumulado
                                If LContaGerencia2013.Count > 0 Then
                                    Dim Linha = LContaGerencia2013.Find(Function(x) x.Nome_Rubrica = NomeAtividade)
                                    If Linha IsNot Nothing Then
                                        Saldo2013 = Linha.Valor_Saldo
                                        ' dictTmp keeps headings already given an opening balance.
                                        ' A heading whose balance is zero is kept only when it gets
                                        ' a row below, so the January loop can still add it otherwise.
                                        If Not dictTmp.ContainsKey(NomeAtividade) And Linha.Valor_Saldo <> 0 Then
                                            dictTmp.Add(NomeAtividade, Linha.Valor_Saldo)
                                        End If
                                    End If
                                Else
                                    ' With no earlier account, the opening comes from the January
                                    ' trial balance's previous-year balance for the same heading
                                    ' name.
                                    Dim Linha = LBalanceteJaneiro.Find(Function(x) x.Nome_Rubrica = NomeAtividade)
                                    If Linha IsNot Nothing Then
                                        Saldo2013 = Linha.Saldo_AnoAnterior
                                        If Not dictTmp.ContainsKey(NomeAtividade) And Linha.Saldo_AnoAnterior <> 0 Then
                                            dictTmp.Add(NomeAtividade, Linha.Saldo_AnoAnterior)
                                        End If
                                    End If
                                End If

                                ' GuiasRepSaldos entries may carry either this heading's own code
                                ' or an alternative code listed below, and both are counted
                                ' against the heading.
                                Dim ListaRubricas = New List(Of String)
                                ListaRubricas.Add(NomeAtividade)
                                Select Case NomeAtividade
                                    Case "010212 A0A0"
                                        ListaRubricas.Add("010212 A000")
                                    Case "010212 A0B0"
                                        ListaRubricas.Add("010212 B000")
                                End Select
                                ' For 2014 only, four headings also take in entries filed under a
                                ' second code.
                                If Ano = 2014 Then 'Em 2014 houve uma alteração nas rubricas do SNS
                                    Select Case NomeAtividade
                                        Case "010114 SNB0"
                                            ListaRubricas.Add("010114 A0B0")
                                        Case "010114 SNB9"
                                            ListaRubricas.Add("010114 A0B9")
                                        Case "010114 SNA0"
                                            ListaRubricas.Add("010114 A0A0")
                                        Case "010114 SNA9"
                                            ListaRubricas.Add("010114 A0A9")
                                    End Select
                                End If

                                ' The credit is the accumulated spent amount plus the Saldo of
                                ' every GuiasRepSaldos entry whose Codigo is in ListaRubricas.
                                Dim TSaldoAnoAnterior1 = TSaldoAnoAnterior
                                For Each Itemg In GuiasRepSaldos.Where(Function(f) ListaRubricas.Contains(f.Codigo))
                                    TSaldoAnoAnterior1 += Itemg.Saldo
                                Next

                                ' A heading whose opening, requested and spent amounts are all
                                ' zero gets no row. Example: opening 100, requested 500, spent 450
                                ' plus 20 from entries gives credit 470 and closing 130.
                                If Saldo2013 <> 0 Or Rubrica.Requisitado_Acumulado <> 0 Or TSaldoAnoAnterior1 <> 0 Then
                                    LRetorno.Add(New DTOContGerenciaRegisto(0, "1", Rubrica.Nome_Atividade, Rubrica.Nome_Rubrica, Saldo2013, Rubrica.Requisitado_Acumulado, Arredonda(TSaldoAnoAnterior1, 2), Arredonda(Saldo2013 + Rubrica.Requisitado_Acumulado - TSaldoAnoAnterior1, 2), True, True))
                                    ' Records the heading after its row is added, so the January
                                    ' loop below does not add it a second time.
                                    If Not dictTmp.ContainsKey(NomeAtividade) Then
                                        dictTmp.Add(NomeAtividade, Saldo2013)
                                    End If
                                End If
                            ' Other types get no rows in this loop; the three revenue codes are
                            ' built separately below.
                            Case Else 'Receita

                        End Select
                    Next

                    ' Only a period starting in January adds trial-balance expense headings with
                    ' no row yet. Their debit is 0 and their credit comes only from
                    ' GuiasRepSaldos.
                    If MesInicio = 1 Then
                        For Each Rubrica In LBalanceteJaneiro.Where(Function(y) y.Tipo_Rubrica = 1)
                            If Not dictTmp.ContainsKey(Rubrica.Nome_Rubrica) Then
                                Dim RubricaNome = Rubrica.Nome_Rubrica
                                Dim ClassificacaoEconomica = ""
                                If DictClassificacoes.ContainsKey(RubricaNome) Then
                                    ClassificacaoEconomica = DictClassificacoes(RubricaNome)
                                End If
                                Dim Desp As Double = 0

                                ' Here an entry matches when its code, a space and its description
                                ' together equal the heading name, unlike the code-only match used
                                ' in the loop above.
                                For Each Itemg In GuiasRepSaldos.Where(Function(f) f.Codigo & " " & f.Descricao = RubricaNome)
                                    Desp += Itemg.Saldo
                                Next

                                ' Example: previous-year balance 80 and entries totalling 30 give
                                ' credit 30 and closing 50.
                                LRetorno.Add(New DTOContGerenciaRegisto(0, "1", RubricaNome, ClassificacaoEconomica, Rubrica.Saldo_AnoAnterior, 0, Arredonda(Desp, 2), Arredonda(Rubrica.Saldo_AnoAnterior - Desp, 2), True, True))
                            End If
                        Next
                    End If


                    ' Three revenue codes are totalled separately: an opening, a debit from
                    ' LReqMesContab and a credit from LDispMesContab and GuiasRepSaldos.
                    Dim Saldo2013_06020328 = 0.0
                    Dim Saldo2013_04030546 = 0.0
                    Dim Saldo2013_11020000 = 0.0

                    Dim Disp_06020328 = 0.0
                    Dim Disp_04030546 = 0.0
                    Dim Disp_11020000 = 0.0

                    Dim DispMes_06020328 = 0.0
                    Dim DispMes_04030546 = 0.0
                    Dim DispMes_11020000 = 0.0

                    For Each Req In LReqMesContab
                        ' Only lines whose first three Nome_FF characters equal FFPrincipal count.
                        ' Each is sorted by the first eight characters of Nome_Rubrica.
                        If Left(Req.Nome_FF, 3) = FFPrincipal Then
                            Select Case Mid(Req.Nome_Rubrica, 1, 8)
                                Case "06.02.03"
                                    Disp_06020328 += Req.Valor_Rubrica
                                Case "04.03.01"
                                    Disp_04030546 += Req.Valor_Rubrica
                                Case "11.02.00"
                                    Disp_11020000 += Req.Valor_Rubrica
                                Case Else

                            End Select

                        End If
                    Next

                    ' Same filter and code matching as the requisition loop, but these amounts
                    ' feed the credit column.
                    For Each Disp In LDispMesContab
                        If Left(Disp.Nome_FF, 3) = FFPrincipal Then
                            Select Case Mid(Disp.Nome_Rubrica, 1, 8)
                                Case "06.02.03"
                                    DispMes_06020328 += Disp.Valor_Rubrica
                                Case "04.03.01"
                                    DispMes_04030546 += Disp.Valor_Rubrica
                                Case "11.02.00"
                                    DispMes_11020000 += Disp.Valor_Rubrica
                                Case Else

                            End Select

                        End If
                    Next

                    ' An earlier account gives the openings from its type "2" rows with the same
                    ' code. Otherwise every type 2 trial-balance line starting with the code is
                    ' summed.
                    If LContaGerencia2013.Count > 0 Then
                        Dim LinhaContaGerencia2013 = LContaGerencia2013.Find(Function(x) x.Tipo_Registo = "2" And x.Codigo_Registo = "06.02.03")
                        If LinhaContaGerencia2013 IsNot Nothing Then
                            Saldo2013_06020328 = LinhaContaGerencia2013.Valor_Saldo
                        End If

                        LinhaContaGerencia2013 = LContaGerencia2013.Find(Function(x) x.Tipo_Registo = "2" And x.Codigo_Registo = "04.03.01")
                        If LinhaContaGerencia2013 IsNot Nothing Then
                            Saldo2013_04030546 = LinhaContaGerencia2013.Valor_Saldo
                        End If

                        LinhaContaGerencia2013 = LContaGerencia2013.Find(Function(x) x.Tipo_Registo = "2" And x.Codigo_Registo = "11.02.00")
                        If LinhaContaGerencia2013 IsNot Nothing Then
                            Saldo2013_11020000 = LinhaContaGerencia2013.Valor_Saldo
                        End If
                    Else
                        For Each Linha In LBalanceteJaneiro.Where(Function(y) y.Tipo_Rubrica = 2)
                            Select Case Mid(Linha.Nome_Rubrica, 1, 8)
                                Case "06.02.03"
                                    Saldo2013_06020328 += Linha.Saldo_AnoAnterior
                                Case "04.03.01"
                                    Saldo2013_04030546 += Linha.Saldo_AnoAnterior
                                Case "11.02.00"
                                    Saldo2013_11020000 += Linha.Saldo_AnoAnterior
                            End Select
                        Next
                    End If


                    ' Entries with these exact codes add to the credit, after the disbursement
                    ' totals.
                    For Each Itemg In GuiasRepSaldos.Where(Function(f) f.Codigo = "06.02.03")
                        DispMes_06020328 += Itemg.Saldo
                    Next

                    For Each Itemg In GuiasRepSaldos.Where(Function(f) f.Codigo = "04.03.01")
                        DispMes_04030546 += Itemg.Saldo
                    Next

                    For Each Itemg In GuiasRepSaldos.Where(Function(f) f.Codigo = "11.02.00")
                        DispMes_11020000 += Itemg.Saldo
                    Next


                    ' Rows for 06.02.03 and 11.02.00 are added even when all their amounts are
                    ' zero.
                    LRetorno.Add(New DTOContGerenciaRegisto(0, "2", "06.02.03", "Outras Receitas Correntes", Arredonda(Saldo2013_06020328, 2), Arredonda(Disp_06020328, 2), Arredonda(DispMes_06020328, 2), Arredonda(Saldo2013_06020328 + Disp_06020328 - DispMes_06020328, 2), True, True))
                    ' The 04.03.01 row is added only when opening plus debit plus credit is
                    ' nonzero; with 0, 0 and 0 it is left out.
                    If Saldo2013_04030546 + Disp_04030546 + DispMes_04030546 <> 0 Then
                        LRetorno.Add(New DTOContGerenciaRegisto(0, "2", "04.03.01", "DGEST", Arredonda(Saldo2013_04030546, 2), Arredonda(Disp_04030546, 2), Arredonda(DispMes_04030546, 2), Arredonda(Saldo2013_04030546 + Disp_04030546 - DispMes_04030546, 2), True, True))
                    End If
                    LRetorno.Add(New DTOContGerenciaRegisto(0, "2", "11.02.00", "Outras Receitas de Capital - Diversas", Arredonda(Saldo2013_11020000, 2), Arredonda(Disp_11020000, 2), Arredonda(DispMes_11020000, 2), Arredonda(Saldo2013_11020000 + Disp_11020000 - DispMes_11020000, 2), True, True))
                Else
                    ' With an account key given, the stored rows for that key are returned as they
                    ' are and nothing is recomputed.
                    Dim ds As DataSet = DB.Select().From(M_ContaGerenciaOrcamentoEstado.Schema).Where(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()

                    ''Popular Dados de Retorno
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' A DBNull previous-year balance becomes 0. The other columns go through
                        ' row.Try with the fallback given as its second argument, and TipoRegisto
                        ' falls back to "1".
                        Dim SaldoAnoAnterior As Double = 0

                        If row("SaldoAnoAnterior") IsNot DBNull.Value Then
                            SaldoAnoAnterior = CDbl(row("SaldoAnoAnterior"))
                        End If


                        LRetorno.Add(New DTOContGerenciaRegisto(
                                    row.Try("PK_ContaGerenciaOrcamentoEstado", 0),
                                    row.Try(Of String)("TipoRegisto", "1"),
                                    row.Try(Of String)("CodigoRegisto", ""),
                                    row.Try(Of String)("DescricaoRegisto", ""),
                                    SaldoAnoAnterior,
                                    row.Try(Of Double)("ValorDebito", 0),
                                    row.Try(Of Double)("ValorCredito", 0),
                                    row.Try(Of Double)("ValorSaldo", 0), True, True))
                    Next

                End If
                ' Returns rows in the order they were built: expense headings, then January
                ' additions, then the revenue codes; stored rows keep the order of the query
                ' result.
                Return LRetorno
            Else
                ' All ten arguments are forwarded unchanged.
                Return GetContaGerenciaOrcamentoEstado2023(PKContaGerencia, IDEscola, Ano, MesInicio, MesFim, DataInicioGerencia, LReqMesContab, LDispMesContab, LBalanceteJaneiro, GuiasRepSaldos)

            End If
        End Function

#End Region

#End Region

    End Class

End Namespace
