' Builds the receipt rows of a Tribunal de Contas report for one school and economic year. It
' loads the management-account summary through ContaGerenciaService, which supplies the register
' lists every section reads. It also reads optional balance-sheet rows and runs one SQL aggregate
' over cash-sheet entries. Each figure becomes a DTOTribunalContasRecebPagam carrying a rubric
' code, a field code ("s2710004xx"), an optional column code, a label, an amount rounded to two
' places and, for some rows, the funding source (FF). Sections run in a fixed order: previous
' balance, State allocations, cash-sheet revenue, transfers, community financing, own revenue,
' retained amounts and SASE.
Imports System.Web
Imports System.Collections.Generic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class TribunalContasService

    ''' <summary>
    ''' DTOBalancete may be Nothing; every read of it is guarded by a null and Exists check. UsaSase
    ''' is only passed on to GetContaGerencia. FKAnoEconomico picks both the year record and the
    ''' management account, and the year's Ano drives every FFService lookup.
    ''' </summary>
    Public Function GetTribunalContas_Recebimento_Apartir2014(PKTribunalContas As Integer, _
                                                  IDEscola As Integer, FKAnoEconomico As Integer, _
                                                  DTOBalancete As List(Of DTOBalancete),
                                                  UsaSase As Boolean) As List(Of DTOTribunalContasRecebPagam)

        ' Rows are appended in section order and never removed or reordered. The early return
        ' below and the non-zero-key path both hand back this list while it is still empty.
        Dim ret As New List(Of DTOTribunalContasRecebPagam)

        ' Rows are computed only when PKTribunalContas is 0. Any other key falls to the empty Else
        ' branch and returns an empty list. The key is still copied into every row built here.
        If PKTribunalContas = 0 Then

            Dim AnoEconomicoConfService As New AnoEconomicoConfService
            ' The year record's Ano picks the FF codes and the year-based branches: the longer FF
            ' list from 2016 and the special 2015 rule for own-revenue receipts.
            Dim AnoEconomico As New DALContab.D_AnoEconomico(FKAnoEconomico)

            Dim MesTermo As Integer = 12


            'INICIALZAÇÃO DOS SERVIÇOS
            Dim ImpressoesService As New ImpressoesService
            Dim ContaGerenciaService As New ContaGerenciaService
            Dim FolhaCofreService As New FolhaCofreService

            ' Year 1900 is the default when the management account has no start or end date. Only
            ' DataDe.Year, DataDe.Month and DataAte.Month reach the SQL filter below. Example:
            ' start 2019-01-01 and end 2019-08-31 filter year 2019, months 1 to 8; with no start
            ' date the year filter is 1900.
            Dim DataDe As Date = New Date(1900, 1, 1)
            Dim DataAte As Date = New Date(1900, 12, 31)

            ' A missing account shows up as key 0, since comparing an Integer with Nothing
            ' compares with 0. In that case the method returns the empty list before any section
            ' runs.
            Dim PKContaGerencia As Integer = ContaGerenciaService.GetPKContaGerencia(IDEscola, FKAnoEconomico)
            If PKContaGerencia <> Nothing Then
                Dim DALContaGerencia As New DALContab.M_ContaGerencia(PKContaGerencia)
                ' The termination date sets the last month of the SQL window. The start date below
                ' sets its year and first month.
                If DALContaGerencia.DataTermoHasValue Then
                    MesTermo = DALContaGerencia.DataTermo.Month
                    DataAte = DALContaGerencia.DataTermo.Date
                End If
                If DALContaGerencia.DataInicioHasValue Then
                    DataDe = DALContaGerencia.DataInicio.Date
                End If
            Else
                Return ret
            End If

            ' The returned DTO holds the register lists used by every later section. These include
            ' SaldoAnterior, OrcamEstado, OrcamDespesas, ImportanciasEstado, ReceitasProprias and
            ' ASE.
            Dim ContaGerencia As DTOContaGerencia = ContaGerenciaService.GetContaGerencia(Nothing, FKAnoEconomico, PKContaGerencia, Nothing, UsaSase)


            Dim GuiasService As New GuiasService
            Dim TabelasService As New TabelasService

            '******************************************
            '* SALDO DA GERÊNCIA ANTERIOR (Parte 1)
            '******************************************

            If ContaGerencia.SaldoAnterior_Registos IsNot Nothing Then
                ' Before 2016 the list has five FF codes. From 2016 it has ten, including
                ' FFService codes built with the "019" suffix and the literal "242019". Each FF in
                ' the list adds exactly two rows in the loop below.
                Dim ListaFFS_111_123_129 As List(Of String) = ({FFService.GetFF_111(AnoEconomico.Ano), FFService.GetFF_123(AnoEconomico.Ano), FFService.GetFF_129(AnoEconomico.Ano), "242", "280"}.ToList())
                If AnoEconomico.Ano >= 2016 Then
                    ListaFFS_111_123_129 = ({FFService.GetFF_111(AnoEconomico.Ano), FFService.GetFF_119(AnoEconomico.Ano), FFService.GetFF_121(AnoEconomico.Ano), FFService.GetFF_123(AnoEconomico.Ano), FFService.GetFF_123(AnoEconomico.Ano, "019"), FFService.GetFF_129(AnoEconomico.Ano), FFService.GetFF_129(AnoEconomico.Ano, "019"), "242", "242019", "280"}.ToList())
                End If

                ' All four accumulators are reset for each FF, so nothing carries from one FF's
                ' rows into the next.
                For i = 0 To ListaFFS_111_123_129.Count - 1
                    Dim FF As String = ListaFFS_111_123_129(i)

                    Dim Conta_11_01_27_1_2_OERP As Double = 0
                    Dim Conta_11_01_27_1_3_Geral As Double = 0
                    Dim Conta_11_01_27_1_2_Plano As Double = 0
                    Dim Conta_11_01_27_1_3_OERF As Double = 0
                    ' The FF 111 branch takes its plan value from the balance-sheet row with
                    ' Tipo_Rubrica 3. It splits State-budget registers by code: types 1 and 2
                    ' except "11.02.00", and type 2 with "11.02.00". The own-revenue accumulator
                    ' stays 0 for this FF.
                    If FF = FFService.GetFF_111(AnoEconomico.Ano) Then

                        ' Exists is checked first so that FirstOrDefault cannot return Nothing
                        ' before Saldo_AnoAnterior is read.
                        If DTOBalancete IsNot Nothing AndAlso DTOBalancete.Exists(Function(x) x.Tipo_Rubrica = 3) Then
                            Dim ValorConta_11_01_27_1_2_Geral As Double = DTOBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 3).Saldo_AnoAnterior
                            Conta_11_01_27_1_2_Plano = ValorConta_11_01_27_1_2_Geral
                        End If

                        Dim RegistosGuiasRH_111 = ContaGerencia.OrcamEstado_Registos.Where(Function(x) {"1", "2"}.Contains(x.Tipo_Registo) And x.Codigo_Registo <> "11.02.00")
                        Conta_11_01_27_1_2_OERP = RegistosGuiasRH_111.Sum(Function(x) x.Saldo_AnoAnterior)

                        Dim ValorConta_11_01_27_1_2_3 = ContaGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "2" And x.Codigo_Registo = "11.02.00")
                        Conta_11_01_27_1_3_Geral = ValorConta_11_01_27_1_2_3.Sum(Function(x) x.Saldo_AnoAnterior)

                    Else

                        ' The numeric FF is turned into the funding-source key that
                        ' GetListaGuiaDescriminada expects.
                        Dim OrdemFF As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(AnoEconomico.Ano, FF)

                        ' Expense registers of this FF are split by code prefix. "05.01" feeds the
                        ' first row and "05.02" feeds the general part of the same row.
                        Dim RegistosContas_11_01_27_1_2_Geral = ContaGerencia.OrcamDespesas_Registos.Where(Function(x) x.FF = FF AndAlso x.Codigo_Registo.StartsWith("05.01"))
                        Conta_11_01_27_1_2_OERP = RegistosContas_11_01_27_1_2_Geral.Sum(Function(x) x.Saldo_AnoAnterior)

                        Dim RegistosContas_11_01_27_1_3_Geral = ContaGerencia.OrcamDespesas_Registos.Where(Function(x) x.FF = FF AndAlso x.Codigo_Registo.StartsWith("05.02"))
                        Conta_11_01_27_1_3_Geral = RegistosContas_11_01_27_1_3_Geral.Sum(Function(x) x.Saldo_AnoAnterior)

                        ' Guides are taken up to 31 December of the economic year. Only their
                        ' Saldo_Anterior values are summed, for the second row of this FF.
                        Dim ListaGuias_TribunalContas = GuiasService.GetListaGuiaDescriminada(0, AnoEconomico.Ano, IDEscola, OrdemFF, (New Date(AnoEconomico.Ano, 12, 31)).Date, Nothing)
                        Conta_11_01_27_1_3_OERF = ListaGuias_TribunalContas.Sum(Function(x) x.Saldo_Anterior)


                    End If

                    ' The first row adds three parts before rounding. Example: 1000.004 + 200 + 0
                    ' gives 1200.004, rounded to two places by UtilService.Arredonda. The second
                    ' row carries only the guide balance.
                    ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000465", "", _
                                                            "Saldo da Gerência Anterior - De Dotações Orçamentais (OE) (FF " & FF & ")", _
                                                            UtilService.Arredonda(Conta_11_01_27_1_2_OERP + Conta_11_01_27_1_3_Geral + Conta_11_01_27_1_2_Plano, 2), FF))

                    'Campo continuação só se aplica a quadrodos Rendimentos e activos financeiros.
                    ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000473", "", _
                                                            "Saldo da Gerência Anterior - De Dotações Orçamentais (OE) - De Rec. Próprias (na posse do serviço) (FF " & FF & ")", _
                                                           UtilService.Arredonda(Conta_11_01_27_1_3_OERF, 2), FF))
                Next

                ' Tipo_Registo codes map as follows: "1" own revenue held by the Treasury, "4"
                ' State revenue, "5" treasury operations, "2" salary deductions. The mapping
                ' follows the labels used in the rows added below.
                Dim Valor_11_01_27_2_2_Geral As Double = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "1").Saldo_AnoAnterior
                Dim Valor_11_01_27_2_3_Geral As Double = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Saldo_AnoAnterior
                'Operações de Tesouraria 
                Dim Valor_11_01_27_2_4_Geral As Double = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Saldo_AnoAnterior
                Dim Valor_11_01_27_2_5_Geral As Double = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "2").Saldo_AnoAnterior

                ' The previous-year balance of the "Coluna 6" balance-sheet row (Tipo_Rubrica 2)
                ' is added to the treasury-operations figure only.
                If DTOBalancete IsNot Nothing AndAlso DTOBalancete.Exists(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6") Then
                    Dim ValorColuna6 = DTOBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6").Saldo_AnoAnterior
                    Valor_11_01_27_2_4_Geral += ValorColuna6
                End If

                ' These four rows share field "s271000420" and are told apart by column code
                ' "c88", "c174", "c175" and "c176". They carry no FF.
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000420", "c88", _
                                                                 "     De receitas próprias - Na posse do Tesouro", UtilService.Arredonda(Valor_11_01_27_2_2_Geral, 2)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000420", "c174", _
                                                                 "De receita do Estado", UtilService.Arredonda(Valor_11_01_27_2_3_Geral, 2)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000420", "c175", _
                                                                 "De operações de tesouraria", UtilService.Arredonda(Valor_11_01_27_2_4_Geral, 2)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000420", "c176", _
                                                                "Descontos em vencimentos e salários - Receita do Estado", UtilService.Arredonda(Valor_11_01_27_2_5_Geral, 2)))

            End If

            ' The filters match the previous-balance split for FF 111 but sum Valor_Debito
            ' instead. The result is two FF 111 rows with the same label, one under rubric
            ' "06.03.01" and one under "10.03.01".
            If ContaGerencia.OrcamEstado_Registos IsNot Nothing Then


                'Dotacões orçamentais - Funcionamento
                Dim Valor_11_01_27_3_1_a As Double = ContaGerencia.OrcamEstado_Registos.Where(Function(x) {"1", "2"}.Contains(x.Tipo_Registo) And x.Codigo_Registo <> "11.02.00").Sum(Function(x) x.Valor_Debito)
                Dim Valor_11_01_27_3_2_a As Double = ContaGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "2" And x.Codigo_Registo = "11.02.00").Sum(Function(x) x.Valor_Debito)

                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "06.03.01", "s271000421", "", _
                                                             "Dotações Orçamentais (OE) - Funcionamento (FF " & FFService.GetFF_111(AnoEconomico.Ano) & ")", _
                                                             UtilService.Arredonda(Valor_11_01_27_3_1_a, 2), FFService.GetFF_111(AnoEconomico.Ano)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "10.03.01", "s271000421", "", _
                                                              "Dotações Orçamentais (OE) - Funcionamento (FF " & FFService.GetFF_111(AnoEconomico.Ano) & ")", _
                                                              UtilService.Arredonda(Valor_11_01_27_3_2_a, 2), FFService.GetFF_111(AnoEconomico.Ano)))


                'Dotações Orçamentais - Contas 11-01-31-2-3 (Investimentos do PIDDAC Acção Social Escolar)
                Dim SqlQuery As String = ""
                ' The query sums ValorColuna5 of cash-sheet entries by State-revenue rubric,
                ' designation and FF number. It is limited to the school, the cash column 'D5' and
                ' the year and month window set above, and sorted by rubric. The school goes in as
                ' a parameter; the year and months are inserted as numbers.
                SqlQuery = "SELECT " & D_ReceitasEstado.RubricaColumn.QualifiedName & ", " & D_ReceitasEstado.DesignacaoColumn.QualifiedName & ", SUM(" & M_FolhaCofreEntrada.ValorColuna5Column.QualifiedName & ") AS Total, " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS FF "
                SqlQuery = SqlQuery & "FROM " & Tables.M_FolhaCofre & " INNER JOIN "
                SqlQuery = SqlQuery & Tables.M_FolhaCofreEntrada & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " INNER JOIN "
                SqlQuery = SqlQuery & Tables.D_RubricasOrcamentais & " ON " & M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn.QualifiedName & " = " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & " INNER JOIN "
                SqlQuery = SqlQuery & Tables.D_ReceitasEstado & " ON " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " INNER JOIN "
                SqlQuery = SqlQuery & Tables.D_FonteFinanciamento & " ON " & D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
                SqlQuery = SqlQuery & "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.ColunaCaixaColumn.QualifiedName & " = 'D5') AND (YEAR(" & M_FolhaCofre.DataColumn.QualifiedName & ") = " & DataDe.Year & ") AND (MONTH(" & M_FolhaCofre.DataColumn.QualifiedName & ") >= " & DataDe.Month & ") AND "
                SqlQuery = SqlQuery & "(MONTH(" & M_FolhaCofre.DataColumn.QualifiedName & ") <= " & DataAte.Month & ") "
                SqlQuery = SqlQuery & "GROUP BY " & D_ReceitasEstado.RubricaColumn.QualifiedName & ", " & D_ReceitasEstado.DesignacaoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
                SqlQuery &= "ORDER BY " & D_ReceitasEstado.RubricaColumn.QualifiedName

                ' Each result row becomes one row under field "s271000421", column "c178".
                Dim R As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlQuery, SQL.Parameter("IDEscola", IDEscola))
                'Montar conteúdo de pagamentos.
                For Each Row As DataRow In R.Rows
                    ' Row.Try gets a fallback for each column: the year's FF 123 code for the
                    ' funding source, empty text for rubric and designation, and 0 for the total.
                    Dim FF As String = Row.Try("FF", FFService.GetFF_123(AnoEconomico.Ano))

                    Dim Rubrica As String = Mid(Row.Try("Rubrica", ""), 1, 8)
                    If Rubrica = "17.03.01" Then Rubrica = "17.03.00"

                    ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, Rubrica, "s271000421", "c178",
                                                            Row.Try("Designacao", "") & " (FF " & FF & ")",
                                                            UtilService.Arredonda(Row.Try("Total", 0R), 2), FF))
                Next

            End If
            'Contas 11-01-31-3-2 (Outras transferências)
            ' Every FF 123 debit except the capital transfers (05.02) reported under 10.03.01 below.
            Dim Valor_11_01_27_3_OERC As Double = ContaGerencia.OrcamDespesas_Registos.Where(Function(x) (x.FF = FFService.GetFF_123(AnoEconomico.Ano) OrElse x.FF = 8) AndAlso Not x.Codigo_Registo.StartsWith("05.02")).Sum(Function(x) x.Valor_Debito)

            'Contas 11-01-31-3-3 (Transferências de capital)
            Dim Valor_11_01_27_3_OERC_P As Double = ContaGerencia.OrcamDespesas_Registos.Where(Function(x) (x.FF = FFService.GetFF_123(AnoEconomico.Ano) OrElse x.FF = 8) AndAlso x.Codigo_Registo.StartsWith("05.02")).Sum(Function(x) x.Valor_Debito)

            ' Comparing a Double with Nothing compares with 0, so a zero total adds no row while a
            ' negative total still does. Both sums match FF 123 or the value 8.
            If Valor_11_01_27_3_OERC <> Nothing Then ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "06.06.04", "s271000421", "c178", _
                                           "Outras transferências (FF " & FFService.GetFF_123(AnoEconomico.Ano) & ")",
                                           UtilService.Arredonda(Valor_11_01_27_3_OERC, 2), FFService.GetFF_123(AnoEconomico.Ano)))
            If Valor_11_01_27_3_OERC_P <> Nothing Then ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "10.03.01", "s271000421", "c178", _
                                                            "Transferências de capital (FF " & FFService.GetFF_123(AnoEconomico.Ano) & ")",
                                                            UtilService.Arredonda(Valor_11_01_27_3_OERC_P, 2), FFService.GetFF_123(AnoEconomico.Ano)))


            '11.01.27.3.3 (Financiamento comunitário em projectos co-financiados == FF 129)
            Dim ListaFFS_129_242_280 As List(Of String) = ({FFService.GetFF_129(AnoEconomico.Ano), "242", "280"}.ToList())
            ' Runs for FF 129, "242" and "280". For each, "05.05" debits go to rubric "06.06.03"
            ' and "05.02" debits to "10.03.01". Each row is added only when its sum is non-zero.
            For j = 0 To ListaFFS_129_242_280.Count - 1
                Dim FF As String = ListaFFS_129_242_280(j)
                Dim Valor_11_01_27_3_OERUE As Double = ContaGerencia.OrcamDespesas_Registos.Where(Function(x) x.FF = FF AndAlso x.Codigo_Registo.StartsWith("05.05")).Sum(Function(x) x.Valor_Debito)
                Dim Valor_11_01_27_3_OERC_FF As Double = ContaGerencia.OrcamDespesas_Registos.Where(Function(x) x.FF = FF AndAlso x.Codigo_Registo.StartsWith("05.02")).Sum(Function(x) x.Valor_Debito)
                If Valor_11_01_27_3_OERUE <> Nothing Then ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "06.06.03", "s271000421", "c178", _
                                                       "Financiamento comunitário em projectos co-financiados (FF " & FF & ")", _
                                                        UtilService.Arredonda(Valor_11_01_27_3_OERUE, 2), FF))
                If Valor_11_01_27_3_OERC_FF <> Nothing Then ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "10.03.01", "s271000421", "c178", _
                                                                    "Transferências de capital (FF " & FF & ")", _
                                                                    UtilService.Arredonda(Valor_11_01_27_3_OERC_FF, 2), FF))

            Next

            ' CONTAS 2, 5 e 7 ********************************************************

            'Conta_11_01_27_4_2_CP 
            Dim Conta_11_01_27_4_2_CP As Double = 0
            ' The requisitioned accumulated and monthly amounts of "Coluna 6" are moved out of own
            ' revenue and into retained treasury operations. Example: 300 + 50 = 350. An
            ' own-revenue debit of 1000 is reported as 650, and a treasury retention of 200 as
            ' 550.
            If DTOBalancete IsNot Nothing AndAlso DTOBalancete.Exists(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6") Then
                Dim ValorColuna6 = DTOBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6")
                Conta_11_01_27_4_2_CP = ValorColuna6.Requisitado_Acumulado + ValorColuna6.Requisitado_Mes
            End If

            'Conta_11_01_27_4_2
            Dim Conta_11_01_27_4_2 As Double = ContaGerencia.ReceitasProprias_Registos.Find(Function(x) x.Tipo_Registo = "2").Valor_Debito
            Conta_11_01_27_4_2 = Conta_11_01_27_4_2 - Conta_11_01_27_4_2_CP
            ' The row is added only for a positive result, so a zero or negative value after the
            ' subtraction is dropped.
            If Conta_11_01_27_4_2 > 0 Then ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "16.01.03", "s271000421", "c178",
                                                                      "Na posse do serviço Consignado (FF " & FFService.GetFF_123(AnoEconomico.Ano) & ")",
                                                                      UtilService.Arredonda(Conta_11_01_27_4_2, 2), FFService.GetFF_123(AnoEconomico.Ano)))

            'Conta_11_01_27_4_3
            'Alterar para D e não para C. 25/01/2018.
            Dim Conta_11_01_27_4_3 As Double = 0

            ' In 2015 the total comes from the management account's OrcamDespesas_Debito. In every
            ' other year it comes from the own-revenue register of type "3".
            If AnoEconomico.Ano = 2015 Then
                Conta_11_01_27_4_3 = ContaGerencia.OrcamDespesas_Debito
            Else
                Conta_11_01_27_4_3 = ContaGerencia.ReceitasProprias_Registos.Find(Function(x) x.Tipo_Registo = "3").Valor_Debito
            End If
            ' This row is added whatever its value, including zero.
            ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000422", "c2042",
                                                    "Total Recebido do Tesouro em conta de receitas próprias", UtilService.Arredonda(Conta_11_01_27_4_3, 2)))

            ' The treasury-operations row adds the "Coluna 6" requisitioned amount, which is 0
            ' when no balance sheet was given.
            If ContaGerencia.ImportanciasEstado_Registos IsNot Nothing Then

                'Contas 11-01-32-3-a e 11-01-32-3-b Importâncias Retidas P/ Entrega ao Estado
                Dim Valor_Retidas_Receita_Estado = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Debito
                Dim Valor_Retidas_Oper_Tesouraria = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Debito

                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000423", "c91",
                                                       "Importâncias Retidas P/ Entrega ao Estado - Receitas do Estado",
                                                       UtilService.Arredonda(Valor_Retidas_Receita_Estado, 2)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000423", "c92",
                                                      "Importâncias Retidas P/ Entrega ao Estado - Operações de Tesouraria",
                                                      UtilService.Arredonda(Valor_Retidas_Oper_Tesouraria + Conta_11_01_27_4_2_CP, 2)))

            End If

            ' This block reads the same register types "4" and "5" as the block above, under field
            ' "s271000424". It does not add "Coluna 6".
            If ContaGerencia.ImportanciasEstado_Registos IsNot Nothing Then

                'Contas 11-01-32-3-a e 11-01-32-3-b Descontos em Vencimentos e Salários - Receitas do Estado
                Dim Valor_Estado_Receita_Estado = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Debito
                Dim Valor_Estado_Oper_Tesouraria = ContaGerencia.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Debito
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000424", "c91",
                                                     "Descontos em Vencimentos e Salários - Receitas do Estado",
                                                     UtilService.Arredonda(Valor_Estado_Receita_Estado, 2)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000424", "c92",
                                                     "Descontos em Vencimentos e Salários - Operações de Tesouraria",
                                                     UtilService.Arredonda(Valor_Estado_Oper_Tesouraria, 2)))

            End If

            ' Unlike the sections above, missing SASE registers are checked, so either amount
            ' defaults to 0. Both rows are still added when the list exists.
            If ContaGerencia.ASE_Registos IsNot Nothing Then
                'Acção Social Escolar
                Dim ACA_Sgerencia_Anterior As Double = 0
                Dim ACA_Sgerencia_Anterior_DTO = ContaGerencia.ASE_Registos.Find(Function(x) x.Tipo_Registo = "1")
                If ACA_Sgerencia_Anterior_DTO IsNot Nothing Then ACA_Sgerencia_Anterior = ACA_Sgerencia_Anterior_DTO.Valor_Debito

                Dim ACA_Recebimento_Total As Double = 0
                Dim ACA_Recebimento_Total_DTO = ContaGerencia.ASE_Registos.Find(Function(x) x.Tipo_Registo = "2")
                If ACA_Recebimento_Total_DTO IsNot Nothing Then ACA_Recebimento_Total = ACA_Recebimento_Total_DTO.Valor_Debito

                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000425", "c1000128",
                                                     "SASE - Saldo da Gerência Anterior",
                                                     UtilService.Arredonda(ACA_Sgerencia_Anterior, 2)))
                ret.Add(New DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000425", "c1000130",
                                                     "SASE - Recebimentos",
                                                     UtilService.Arredonda(ACA_Recebimento_Total, 2)))

            End If

        Else

        End If


        ' Returns the computed rows, or an empty list when the key was non-zero or no management
        ' account was found.
        Return ret

    End Function


End Class
End Namespace
