' Builds the payment-side rows of a school's Tribunal de Contas report and returns them as
' DTOTribunalContasRecebPagam items. It reads the school's management account through
' ContaGerenciaService, optional balancete figures from the caller, cash-sheet column totals from
' FolhaCofreService and guide balances from GuiasService. Each figure becomes a row tagged with a
' section code, a column code and, where relevant, a funding-source number. The rows are appended
' in a fixed order: budget payments by rubric, other expenses per funding source, treasury
' deliveries, withheld discounts, next-year balances and SASE figures. Some branches differ for
' 2015, for years before 2015 and for years from 2016.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class TribunalContasService

    ''' <summary>
    ''' Only a zero PKTribunalContas produces rows; any other key falls through the empty Else and
    ''' gets an empty list. DTOBalancete may be Nothing, and then every balancete-derived amount
    ''' stays 0. UsaSase is only forwarded to GetContaGerencia.
    ''' </summary>
    Public Function GetTribunalContas_Pagamento_Apartir2014(ByVal PKTribunalContas As Integer, ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal DTOBalancete As List(Of DTOBalancete), UsaSase As Boolean) As List(Of DTOTribunalContasRecebPagam)
        Dim lst As New List(Of DTOTribunalContasRecebPagam)
        If PKTribunalContas = 0 Then
            Dim _AnoEconomicoConfService As New AnoEconomicoConfService
            Dim _AnoEconomico As New ContabilidadeDAL.DALContab.D_AnoEconomico(FKAnoEconomico)
            Dim nrMesesMovimentos As Integer = 12
            Dim _ImpressoesService As New ImpressoesService
            Dim _ContaGerenciaService As New ContaGerenciaService
            Dim _FolhaCofreService As New FolhaCofreService

            ' Placeholder dates, kept when the management account supplies no start or term date.
            Dim dataInicio As Date = New Date(1900, 1, 1)
            Dim dataFim As Date = New Date(1900, 1, 1)

            ' Each tuple holds the first eight characters of a rubric, a funding-source number and
            ' a summed Saldo rounded to 2 decimals. It is filled only for 2015 and is passed to
            ' every GetValorGuiasRPS_ParaLinhasPagamento_2015 call below.
            Dim ListaNumeroFF_ValorDiscriminada As New List(Of Tuple(Of String, String, Double))

            If _AnoEconomico.Ano = 2015 Then
                Dim vSQL_Discriminada As String = ""
                ' Sums discriminated balance-return lines per 8-character rubric prefix and
                ' funding-source number. Only returns for this school and year whose Pagamento
                ' column is set are kept. The year is concatenated into the SQL, while the school
                ' is bound as the @IDEscola parameter.
                vSQL_Discriminada = "SELECT LEFT(" & DALContab.G_GuiaRepSaldosDiscriminada.RubricaColumn.QualifiedName & ", 8) AS Rubrica, " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", SUM(" & DALContab.G_GuiaRepSaldosDiscriminada.SaldoColumn.QualifiedName & ") AS Valor "
                vSQL_Discriminada += "FROM G_GuiaRepSaldos INNER JOIN "
                vSQL_Discriminada += DALContab.Tables.G_GuiaRepSaldosDiscriminada & " ON " & G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " = " & DALContab.G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldosColumn.QualifiedName & " INNER JOIN "
                vSQL_Discriminada += DALContab.Tables.D_FonteFinanciamento & " ON " & G_GuiaRepSaldos.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
                vSQL_Discriminada += "WHERE (" & DALContab.G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = " & _AnoEconomico.Ano & ") AND (NOT (" & DALContab.G_GuiaRepSaldos.PagamentoColumn.QualifiedName & " IS NULL)) "
                vSQL_Discriminada += "GROUP BY LEFT(" & DALContab.G_GuiaRepSaldosDiscriminada.RubricaColumn.QualifiedName & ", 8), " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "


                Dim DT_Discriminada As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, vSQL_Discriminada, MilaLia.Core.SQL.Parameter("IDEscola", IDEscola))
                For Each dr As DataRow In DT_Discriminada.Rows
                    ' Missing columns are read with "" and 0 as the given defaults.
                    ListaNumeroFF_ValorDiscriminada.Add(Tuple.Create(MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "Rubrica", ""), MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "NumFonteFinanciamento", ""), UtilService.Arredonda(MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr, "Valor", 0), 2)))
                Next
            End If


            ' Without a management account for this school and year there is nothing to report, so
            ' the empty list is returned.
            Dim _PKContaGerencia As Integer = _ContaGerenciaService.GetPKContaGerencia(IDEscola, FKAnoEconomico)
            If _PKContaGerencia <> 0 Then
                Dim _ContaGerencia As M_ContaGerencia = New M_ContaGerencia(_PKContaGerencia)
                ' A term date of 31 August gives nrMesesMovimentos = 8 and dataFim = that day.
                ' Without a term date, the defaults of 12 months and 1900-01-01 stay.
                If _ContaGerencia.DataTermoHasValue Then
                    nrMesesMovimentos = _ContaGerencia.DataTermo.Month
                    dataFim = _ContaGerencia.DataTermo.Date
                End If
                If _ContaGerencia.DataInicioHasValue Then
                    dataInicio = _ContaGerencia.DataInicio.Date
                End If
            Else
                Return lst
            End If

            ' Loads the full management-account DTO. Its record lists (OrcamEstado, OrcamDespesas,
            ' ReceitasProprias, ImportanciasEstado, SaldoSeguinte, ASE) feed the rows below.
            Dim DTO_ContGerencia = _ContaGerenciaService.GetContaGerencia(0, FKAnoEconomico, _PKContaGerencia, False, UsaSase)


            ' Maps "<6-char rubric>##<funding source>" to a short description. Keys from
            ' state-budget type "1" records get the year's FF111 number; keys from type "242"
            ' expense records get "242". ContainsKey skips duplicates, so the first description
            ' met for a key wins.
            Dim ListaRubricas_DescPrincipalDefinitiva_Discriminada As New Dictionary(Of String, String)

            For Each DTOContGerenciaRegisto As DTOContGerenciaRegisto In DTO_ContGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "1")
                Dim RubricaFF_Key As String = Mid(DTOContGerenciaRegisto.Codigo_Registo, 1, 6) & "##" & FFService.GetFF_111(_AnoEconomico.Ano, "")
                If Not ListaRubricas_DescPrincipalDefinitiva_Discriminada.ContainsKey(RubricaFF_Key) Then

                    Dim Posicao As Integer = InStr(DTOContGerenciaRegisto.Descricao_Registo, " (")
                    Dim ValorAdd As String = ""
                    ' Cuts the description at the first " (". For "Remunerações (anos
                    ' anteriores)", InStr gives 13, Mid keeps 13 characters and Trim drops the
                    ' trailing space, leaving "Remunerações". With no " (" the whole text is kept.
                    ValorAdd = Mid(DTOContGerenciaRegisto.Descricao_Registo, 1, IIf(Posicao = 0, Len(DTOContGerenciaRegisto.Descricao_Registo), Posicao))

                    ListaRubricas_DescPrincipalDefinitiva_Discriminada.Add(RubricaFF_Key, Trim(ValorAdd))
                End If
            Next

            ' Only 242 records whose code is longer than 8 characters contribute keys, each cut to
            ' its first 6 characters.
            For Each DTOContGerenciaRegisto As DTOContGerenciaRegisto In DTO_ContGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = "242" And Len(x.Codigo_Registo) > 8)
                Dim Rubrica_Key As String = Mid(DTOContGerenciaRegisto.Codigo_Registo, 1, 6) & "##242"
                If Not ListaRubricas_DescPrincipalDefinitiva_Discriminada.ContainsKey(Rubrica_Key) Then

                    Dim Posicao As Integer = InStr(DTOContGerenciaRegisto.Descricao_Registo, " (")
                    Dim ValorAdd As String = ""
                    ValorAdd = Mid(DTOContGerenciaRegisto.Descricao_Registo, 1, IIf(Posicao = 0, Len(DTOContGerenciaRegisto.Descricao_Registo), Posicao))

                    ListaRubricas_DescPrincipalDefinitiva_Discriminada.Add(Rubrica_Key, Trim(ValorAdd))
                End If
            Next

            For Each RubricaFF_Key As String In ListaRubricas_DescPrincipalDefinitiva_Discriminada.Keys

                ' Splitting on "##" yields the rubric in element 0 and the funding source in
                ' element 1.
                Dim RubricaFFArray = Split(RubricaFF_Key, "##")
                Dim RubricaFF As String = RubricaFFArray(1)
                Dim Rubrica As String = RubricaFFArray(0)


                Dim ValorRubricaFFOEEscolaEstado As Double = 0
                Dim ValorRubricaFFOEEscolaEstadoAnosAnteriores As Double = 0

                ' State-budget credits count only for FF111 keys, while 242 expense credits are
                ' searched for every key. Both loops match records whose code equals the
                ' 6-character rubric exactly.
                If RubricaFF = FFService.GetFF_111(_AnoEconomico.Ano, "") Then
                    For Each DTOContGerenciaRegisto As DTOContGerenciaRegisto In DTO_ContGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "1" And x.Codigo_Registo = Rubrica)
                        ' Credits whose description contains "ANOS ANTERIORES)" are summed apart
                        ' from current-year credits, and the two totals are added together just
                        ' below.
                        If InStr(UCase(DTOContGerenciaRegisto.Descricao_Registo), "ANOS ANTERIORES)") <> 0 Then
                            ValorRubricaFFOEEscolaEstadoAnosAnteriores = ValorRubricaFFOEEscolaEstadoAnosAnteriores + DTOContGerenciaRegisto.Valor_Credito
                        Else
                            ValorRubricaFFOEEscolaEstado = ValorRubricaFFOEEscolaEstado + DTOContGerenciaRegisto.Valor_Credito
                        End If
                    Next
                End If

                For Each DTOContGerenciaRegisto As DTOContGerenciaRegisto In DTO_ContGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = "242" And x.Codigo_Registo = Rubrica)
                    If InStr(UCase(DTOContGerenciaRegisto.Descricao_Registo), "ANOS ANTERIORES)") <> 0 Then
                        ValorRubricaFFOEEscolaEstadoAnosAnteriores = ValorRubricaFFOEEscolaEstadoAnosAnteriores + DTOContGerenciaRegisto.Valor_Credito
                    Else
                        ValorRubricaFFOEEscolaEstado = ValorRubricaFFOEEscolaEstado + DTOContGerenciaRegisto.Valor_Credito
                    End If
                Next

                ' A rubric whose credits sum to zero after rounding gets no row.
                Dim ValorOE_Escola_Estado As Double = UtilService.Arredonda(ValorRubricaFFOEEscolaEstado + ValorRubricaFFOEEscolaEstadoAnosAnteriores, 2)

                If ValorOE_Escola_Estado <> 0 Then
                    ' Reformats the 6-character rubric as dotted pairs, e.g. "020102" becomes
                    ' "02.01.02". That is the same 8-character form the 2015 query produces with
                    ' LEFT(..., 8).
                    Dim Rub As String = Mid(Rubrica, 1, 2) & "." & Mid(Rubrica, 3, 2) & "." & Mid(Rubrica, 5, 2)
                    ' Any amount already lodged for this rubric and funding source is subtracted,
                    ' and the result is re-rounded to 2 decimals.
                    Dim ValorJaLancadoSaldo As Double = GetValorGuiasRPS_ParaLinhasPagamento_2015(ListaNumeroFF_ValorDiscriminada, Rub, RubricaFF)
                    If ValorJaLancadoSaldo <> 0 Then
                        ValorOE_Escola_Estado = UtilService.Arredonda(ValorOE_Escola_Estado - ValorJaLancadoSaldo, 2)
                    End If
                    ' The description is the trimmed text plus the funding source, e.g.
                    ' "Remunerações (FF 242)".
                    lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, Rub, "s271000426", "c1637", ListaRubricas_DescPrincipalDefinitiva_Discriminada(RubricaFF_Key) & " (FF " & RubricaFF & ")", ValorOE_Escola_Estado, RubricaFF))
                End If
            Next

            ' State-budget type "2" records become FF111 rows with their code used unchanged. This
            ' happens only when their credit is not zero.
            For Each DTOContGerenciaRegisto As DTOContGerenciaRegisto In DTO_ContGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "2")
                If DTOContGerenciaRegisto.Valor_Credito <> 0 Then

                    Dim Valor_2014_RutricaFF_111 = DTOContGerenciaRegisto.Valor_Credito
                    Dim ValorJaLancadoSaldo As Double = GetValorGuiasRPS_ParaLinhasPagamento_2015(ListaNumeroFF_ValorDiscriminada, DTOContGerenciaRegisto.Codigo_Registo, FFService.GetFF_111(_AnoEconomico.Ano, ""))
                    If ValorJaLancadoSaldo <> 0 Then
                        Valor_2014_RutricaFF_111 = UtilService.Arredonda(Valor_2014_RutricaFF_111 - ValorJaLancadoSaldo, 2)
                    End If

                    lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, DTOContGerenciaRegisto.Codigo_Registo, "s271000426", "c1637", DTOContGerenciaRegisto.Descricao_Registo & " (FF " & FFService.GetFF_111(_AnoEconomico.Ano, "") & ")", Valor_2014_RutricaFF_111, FFService.GetFF_111(_AnoEconomico.Ano, "")))
                End If
            Next

            ' These default to 0 so the later sums still work when DTOBalancete is Nothing or
            ' lacks the expected entries.
            Dim ValorBalancete_Contagem_113 As Double = 0
            Dim ValorBalancete_Contagem_119 As Double = 0
            Dim ValorBalancete_Contagem_012 As Double = 0
            If DTOBalancete IsNot Nothing Then
                ' Exists is checked first, so FirstOrDefault cannot return Nothing here. The
                ' "Coluna 6" type 2 entry gives spent-to-date plus spent-this-month, which is
                ' later added to a c92 row. It also gives the balance to carry, which becomes the
                ' treasury-operations amount.
                If DTOBalancete.Exists(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6") Then
                    Dim DTOBalancete_ContagemGerencia As DTOBalancete = DTOBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6")
                    ValorBalancete_Contagem_113 = DTOBalancete_ContagemGerencia.Dispendido_Acumulado + DTOBalancete_ContagemGerencia.Dispendido_Mes
                    ValorBalancete_Contagem_012 = DTOBalancete_ContagemGerencia.Saldo_Transitar
                End If
                ' The first type 3 entry's balance to carry is added to the FF111 next-year
                ' balance in years other than 2015.
                If DTOBalancete.Exists(Function(x) x.Tipo_Rubrica = 3) Then
                    ValorBalancete_Contagem_119 = DTOBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 3).Saldo_Transitar
                End If
            End If

            '' outras despesas coluna 5
            Dim _FolhaCofreService_new = New FolhaCofreService
            Dim _AnoEconomico_new = New D_AnoEconomico(FKAnoEconomico)

            ' Before 2016 four sources are scanned. From 2016 there are ten, adding FF111, FF119,
            ' FF121 and the "019" variants of 123, 129 and 242.
            Dim listTbs As List(Of String) = {FFService.GetFF_123(_AnoEconomico.Ano, ""), FFService.GetFF_129(_AnoEconomico.Ano, ""), "242", "280"}.ToList
            If _AnoEconomico.Ano >= 2016 Then listTbs = {FFService.GetFF_111(_AnoEconomico.Ano, ""), FFService.GetFF_119(_AnoEconomico.Ano, ""), FFService.GetFF_121(_AnoEconomico.Ano, ""), FFService.GetFF_123(_AnoEconomico.Ano, ""), FFService.GetFF_123(_AnoEconomico.Ano, "019"), FFService.GetFF_129(_AnoEconomico.Ano, ""), FFService.GetFF_129(_AnoEconomico.Ano, "019"), "242", "242019", "280"}.ToList

            For Itemp As Integer = 0 To listTbs.Count - 1
                Dim tbsX As String = listTbs(Itemp)

                ' Credits under 06.02.03 and 11.02.00 are summed per funding source; a source with
                ' no matching records gives Sum 0.
                Dim valorC5_ContaGerencia As Double = DTO_ContGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = tbsX And x.Codigo_Registo = "06.02.03").Sum(Function(x) x.Valor_Credito)
                Dim valorGerencia_110200 As Double = DTO_ContGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = tbsX And x.Codigo_Registo = "11.02.00").Sum(Function(x) x.Valor_Credito)
                Dim valorC5_FolhaCofre As Double = 0
                ' The cash sheet's column 5 school debit for this source is added to the 06.02.03
                ' total only, not to 11.02.00.
                Dim itemFC = _FolhaCofreService_new.GetValoresColuna5ParaTribunalContas(IDEscola, _AnoEconomico_new.Ano, tbsX)
                valorC5_FolhaCofre = itemFC.Escola_Debito
                If tbsX = FFService.GetFF_123(_AnoEconomico.Ano, "") Then
                    If (_AnoEconomico.Ano < 2015) Then
                        ' Before 2015, FF123 also adds the school debit from the columns 5-7
                        ' balancete query, run over 1 January to 31 December of the year.
                        Dim itemFC_query = _FolhaCofreService_new.GetValoresColuna567ParaBalancete(IDEscola, 6, _AnoEconomico_new.Ano, 0, 0, (New DateTime(_AnoEconomico_new.Ano, 1, 1)).Date, (New DateTime(_AnoEconomico_new.Ano, 12, 31)).Date, True)
                        valorC5_FolhaCofre += itemFC_query.Escola_Debito
                    End If
                End If

                ' A row is added only when the combined total is non-zero. For example, 150.00
                ' from the account plus 50.00 from the cash sheet, minus 30.00 lodged, gives
                ' 170.00.
                If valorC5_ContaGerencia + valorC5_FolhaCofre <> 0 Then
                    Dim valorC5_Total As Double = valorC5_ContaGerencia + valorC5_FolhaCofre
                    Dim ValorJaLancadoSaldo As Double = GetValorGuiasRPS_ParaLinhasPagamento_2015(ListaNumeroFF_ValorDiscriminada, "06.02.03", tbsX)
                    If ValorJaLancadoSaldo <> 0 Then
                        valorC5_Total = UtilService.Arredonda(valorC5_Total - ValorJaLancadoSaldo, 2)
                    End If

                    lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "06.02.03", "s271000426", "c1639", "Outras" & " (FF " & tbsX & ")", UtilService.Arredonda(valorC5_Total, 2), tbsX))
                End If

                ' 11.02.00 gets its own c1639 row, built from account credits alone.
                If valorGerencia_110200 <> 0 Then
                    Dim ValorTotalGerencia_let As Double = valorGerencia_110200
                    Dim ValorJaLancadoSaldoTotalGerencia_let As Double = GetValorGuiasRPS_ParaLinhasPagamento_2015(ListaNumeroFF_ValorDiscriminada, "11.02.00", tbsX)
                    If ValorJaLancadoSaldoTotalGerencia_let <> 0 Then
                        ValorTotalGerencia_let = UtilService.Arredonda(ValorTotalGerencia_let - ValorJaLancadoSaldoTotalGerencia_let, 2)
                    End If

                    lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "11.02.00", "s271000426", "c1639", "Outras" & " (FF " & tbsX & ")", UtilService.Arredonda(ValorTotalGerencia_let, 2), tbsX))
                End If

            Next


            ' The own-revenue treasury delivery is, in 2015, the expense-budget debit total. In
            ' other years it is the credit of the own-revenue type "3" record.
            Dim ValorEL As Double = 0
            If _AnoEconomico.Ano = 2015 Then
                ValorEL = DTO_ContGerencia.OrcamDespesas_Debito
            Else
                ValorEL = DTO_ContGerencia.ReceitasProprias_Registos.Find(Function(x) x.Tipo_Registo = "3").Valor_Credito
            End If

            ' The overload taking only the list returns an amount that is added to ValorEL,
            ' whereas the per-rubric lookups above are subtracted.
            Dim ValorJaLancadoSaldoTotalGerencia As Double = GetValorGuiasRPS_ParaLinhasPagamento_2015(ListaNumeroFF_ValorDiscriminada)
            If ValorJaLancadoSaldoTotalGerencia <> 0 Then
                ValorEL = UtilService.Arredonda(ValorEL + ValorJaLancadoSaldoTotalGerencia, 2)
            End If
            lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000427", "c2054", "Total da Entrega ao Tesouro em c/ receita própria", ValorEL, ""))

            ' Importâncias records of type "4" and "5" give the state-revenue and
            ' treasury-operation discounts. Both rows are skipped when the list is Nothing.
            If DTO_ContGerencia.ImportanciasEstado_Registos IsNot Nothing Then
                Dim R = DTO_ContGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Credito
                Dim R1 = DTO_ContGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Credito
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000428", "c91", "Descontos em Vencimentos e Salários - Receitas do Estado", UtilService.Arredonda(R, 2), ""))
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000428", "c92", "Descontos em Vencimentos e Salários - Operações de Tesouraria", UtilService.Arredonda(R1, 2), ""))
            End If

            If DTO_ContGerencia.ImportanciasEstado_Registos IsNot Nothing Then

                Dim ValorC448no = DTO_ContGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Credito
                Dim ValorC448oper = DTO_ContGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Credito
                Dim ValorTotal112Estado = DTO_ContGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "2").Valor_Credito
                ' The treasury-operations figure for s271000429 is the type "5" credit plus the
                ' type "2" credit, with the balancete spent total added in the row. For example,
                ' 100 + 40 + 10 gives 150.00.
                Dim ValorTotal112Oper = ValorC448oper + ValorTotal112Estado

                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000429", "c91", "Importâncias entregues ao Estado e outras Entidades - Receitas do Estado", UtilService.Arredonda(ValorC448no, 2), ""))
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000429", "c92", "Importâncias entregues ao Estado e outras Entidades - Operações de Tesouraria", UtilService.Arredonda(ValorTotal112Oper + ValorBalancete_Contagem_113, 2), ""))
            End If

            '' saldo para a gerencia seguinte
            Dim _GuiasService As New GuiasService
            Dim _TabelasService As New TabelasService

            ' Next-year balances use five sources before 2016, including FF111, and the same ten
            ' sources as the loop above from 2016 on.
            Dim listFFs As List(Of String) = {FFService.GetFF_111(_AnoEconomico.Ano, ""), FFService.GetFF_123(_AnoEconomico.Ano, ""), FFService.GetFF_129(_AnoEconomico.Ano, ""), "242", "280"}.ToList
            If _AnoEconomico.Ano >= 2016 Then listFFs = {FFService.GetFF_111(_AnoEconomico.Ano, ""), FFService.GetFF_119(_AnoEconomico.Ano, ""), FFService.GetFF_121(_AnoEconomico.Ano, ""), FFService.GetFF_123(_AnoEconomico.Ano, ""), FFService.GetFF_123(_AnoEconomico.Ano, "019"), FFService.GetFF_129(_AnoEconomico.Ano, ""), FFService.GetFF_129(_AnoEconomico.Ano, "019"), "242", "242019", "280"}.ToList

            '' rubricas são as ffs
            For Each rub As String In listFFs
                ' Per source, the first variable holds balances outside 11.02.00, the second the
                ' 11.02.00 balance and the third guide balances held by the service. The first two
                ' are reported together in one row.
                Dim SaldosNaPosseTesouroEstado_OrcamentoEstado As Double = 0
                Dim SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_EscolaEstado As Double = 0
                Dim SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_Proprios As Double = 0

                If rub = FFService.GetFF_111(_AnoEconomico.Ano, "") Then
                    ' FF111 takes Valor_Saldo from state-budget types "1" and "2" outside
                    ' 11.02.00, and the type "2" 11.02.00 balance separately. It has no
                    ' own-revenue part, so its s271000481 row is 0.
                    Dim Movimentos_OrcamentoEstado_Saldo As Double = DTO_ContGerencia.OrcamEstado_Registos.Where(Function(x) {"1", "2"}.Contains(x.Tipo_Registo) And (x.Codigo_Registo <> "11.02.00")).Sum(Function(x) x.Valor_Saldo)
                    Dim Movimentos_OrcamentoEstado_Saldo_114EsG As Double = DTO_ContGerencia.OrcamEstado_Registos.Where(Function(x) ("2") = x.Tipo_Registo And (x.Codigo_Registo = "11.02.00")).Sum(Function(x) x.Valor_Saldo)

                    SaldosNaPosseTesouroEstado_OrcamentoEstado = Movimentos_OrcamentoEstado_Saldo
                    SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_EscolaEstado = Movimentos_OrcamentoEstado_Saldo_114EsG
                    If _AnoEconomico.Ano <> 2015 Then
                        SaldosNaPosseTesouroEstado_OrcamentoEstado += ValorBalancete_Contagem_119
                    End If

                Else

                    ' Other sources take the same split from expense records whose Tipo_Registo
                    ' equals the source number. The source key is looked up so that discriminated
                    ' guides dated up to 31 December can be summed.
                    Dim _FFId = _TabelasService.GetPKFonteFinanciamentoPeloNumero(_AnoEconomico.Ano, rub)
                    Dim Movimentos_OrcamentoEstado_Saldo As Double = DTO_ContGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = rub And (x.Codigo_Registo <> "11.02.00")).Sum(Function(x) x.Valor_Saldo)
                    Dim Movimentos_OrcamentoEstado_Saldo_114EscG As Double = DTO_ContGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = rub And (x.Codigo_Registo = "11.02.00")).Sum(Function(x) x.Valor_Saldo)
                    SaldosNaPosseTesouroEstado_OrcamentoEstado = Movimentos_OrcamentoEstado_Saldo
                    SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_EscolaEstado = Movimentos_OrcamentoEstado_Saldo_114EscG
                    Dim DTOGuiasDescriminainas = _GuiasService.GetListaGuiaDescriminada(0, _AnoEconomico.Ano, IDEscola, _FFId, (New Date(_AnoEconomico.Ano, 12, 31)).Date, Nothing)
                    SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_Proprios = DTOGuiasDescriminainas.Sum(Function(x) x.Saldo)
                End If


                ' Each source yields two rows, both rounded to 2 decimals and tagged with the
                ' source number.
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000479", "", "Saldo para a Gerência Seguinte - De Dotações Orçamentais (OE)" & " (FF " & rub & ")", UtilService.Arredonda(SaldosNaPosseTesouroEstado_OrcamentoEstado + SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_EscolaEstado, 2), rub))
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000481", "", "Saldo para a Gerência Seguinte - De Dotações Orçamentais (OE) - De Rec. Próprias (na p. do serviço)" & " (FF " & rub & ")", UtilService.Arredonda(SaldosNaPosseTesouroEstado_OrcamentoEstado_ReceitaPropria_Proprios, 2), rub))

            Next

            '' Na posse do Tesouro

            Dim NaPosseDoTesouro_ReceitasProprias As Double = DTO_ContGerencia.SaldoSeguinte_Registos.FirstOrDefault(Function(x) x.Tipo_Registo = "6").Valor_Credito
            ' Treasury-held balances are built from four parts. Own revenue comes from the
            ' SaldoSeguinte type "6" record, state revenue is fixed at 0, treasury operations use
            ' the balancete balance to carry, and salary discounts come from the type "3" record.
            Dim NaPosseDoTesouro_ReceitaEstado As Double = 0
            Dim NaPosseDoTesouro_operacoes_tesouraria As Double = ValorBalancete_Contagem_012

            Dim NaPosseDoTesouro_DescontosVencimentos As Double = DTO_ContGerencia.SaldoSeguinte_Registos.FirstOrDefault(Function(x) x.Tipo_Registo = "3").Valor_Credito


            lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000430", "c88", "     De receitas próprias - Na posse do Tesouro", NaPosseDoTesouro_ReceitasProprias, ""))
            lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000430", "c174", "  De receita do Estado", NaPosseDoTesouro_ReceitaEstado, ""))
            ' In 2015 the c175 row also includes the salary discounts, which are still reported on
            ' their own in c176.
            If _AnoEconomico.Ano = 2015 Then
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000430", "c175", "  De operações de tesouraria", UtilService.Arredonda(NaPosseDoTesouro_operacoes_tesouraria + NaPosseDoTesouro_DescontosVencimentos, 2), ""))
            Else
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000430", "c175", "  De operações de tesouraria", NaPosseDoTesouro_operacoes_tesouraria, ""))
            End If
            lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000430", "c176", "  Descontos em vencimentos e salários - Operações de tesouraria", NaPosseDoTesouro_DescontosVencimentos, ""))

            ' SASE rows appear only when the account has ASE records. A missing type "3" or "4"
            ' record leaves that amount at 0.
            If DTO_ContGerencia.ASE_Registos IsNot Nothing Then
                Dim ValorPagamentos_111 As Double = 0

                Dim item = DTO_ContGerencia.ASE_Registos.Find(Function(x) x.Tipo_Registo = "3")

                If item IsNot Nothing Then ValorPagamentos_111 = item.Valor_Credito

                Dim ValorC19no As Double = 0

                Dim itemASE_SaldoSeguinte = DTO_ContGerencia.ASE_Registos.Find(Function(x) x.Tipo_Registo = "4")
                If itemASE_SaldoSeguinte IsNot Nothing Then ValorC19no = itemASE_SaldoSeguinte.Valor_Credito

                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000432", "c1000129", "SASE - Saldo para a Gerência Seguinte", UtilService.Arredonda(ValorC19no, 2), ""))
                lst.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000432", "c1000131", "SASE - Pagamentos", UtilService.Arredonda(ValorPagamentos_111, 2), ""))
            End If
        Else
        End If
        Return lst
    End Function

End Class
End Namespace
