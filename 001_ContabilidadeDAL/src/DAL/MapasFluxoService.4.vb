' Builds the opening-balance lines (saldo da gerência anterior) of a cash-flow map from register
' and balancete lists. Two thin wrappers ask ContaGerenciaService for register lists.
' SaldoGerenciaAnteriorImportanciasEstado turns those registers and balancete rows into
' state-revenue and treasury-operation lines. ProcessaReceitasPropriasPosseServico groups
' own-revenue rows by funding source in a fixed order and emits a Correntes and a Capital line per
' source. The ReceitasComoOpTesouraria flag affects both: it adds the Coluna 5 total to the
' treasury figure, and it drops the column-5 initial balances from own revenue.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class MapasFluxoService

    ''' <summary>
    ''' Delegates to ContaGerenciaService with 0 as the first argument, months 1 to MesFim, and a
    ''' start date of 1 January of AnoEconomico.
    ''' </summary>
    Public Function GetSaldoGerenciaAnteriorImportanciasEstado(ByVal PKContaGerencia As Integer, ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal MesFim As Integer, ByVal FKAnoEconomico As Integer, ByVal LBalanceteJaneiro As List(Of DTOBalancete)) As List(Of DTOContGerenciaRegisto)

        Dim ListagemDTO As New List(Of DTOContGerenciaRegisto)

        ' The period always starts on 1 January. A year outside the range DateTime accepts throws
        ' ArgumentOutOfRangeException.
        Dim DataInicioGerencia = New DateTime(AnoEconomico, 1, 1)

        Dim Srv As New ContaGerenciaService

        Dim Saldo_CapitalInicialAcumuladoAnoAnterior, Saldo_CapitalInicialFFAFAnoAnterior, Saldo_CapitalInicialAgrupFFAFAnoAnterior As Double

        Saldo_CapitalInicialAcumuladoAnoAnterior = 0
        Saldo_CapitalInicialFFAFAnoAnterior = 0
        Saldo_CapitalInicialAgrupFFAFAnoAnterior = 0


        Return Srv.GetContaGerenciaImportanciasEstado(0, IdEscola, AnoEconomico, 1, MesFim, DataInicioGerencia, LBalanceteJaneiro)


    End Function
    ''' <summary>
    ''' Straight pass-through. The arguments reach ContaGerenciaService unchanged.
    ''' </summary>
    Public Function GetContaGerenciaReceitasProprias(ByVal PKContaGerencia As Integer, ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal DataInicioGerencia As Date, ByVal DataFimGerencia As Date, ByVal LBalanceteJaneiro As List(Of DTOBalancete)) As List(Of DTOContGerenciaRegisto)

        Dim Srv As New ContaGerenciaService

        Return Srv.GetContaGerenciaReceitasProprias(PKContaGerencia, IDEscola, Ano, DataInicioGerencia, DataFimGerencia, LBalanceteJaneiro)

    End Function


    ''' <summary>
    ''' Returns six lines in a fixed order. Headings carry no amounts and use TipoRegisto.SemTipo.
    ''' The state and treasury amounts fill both value columns, formatted with "0.00" in the current
    ''' culture.
    ''' </summary>
    Public Function SaldoGerenciaAnteriorImportanciasEstado(ByVal Importancias As List(Of DTOContGerenciaRegisto), ByVal DTOBalancete As List(Of DTOBalancete), ReceitasComoOpTesouraria As Boolean) As List(Of DTOFluxosCaixa.Linha)

        Dim Linha As DTOFluxosCaixa.Linha

        Dim Res As New List(Of DTOFluxosCaixa.Linha)

        ' Find takes the first register with Tipo_Registo "4". If there is none, the state balance
        ' is 0.
        Dim RegSaldo As DTOContGerenciaRegisto = Importancias.Find(Function(x) x.Tipo_Registo = "4")
        Dim SaldorecDOEstado As Double = If(RegSaldo IsNot Nothing, RegSaldo.Saldo_AnoAnterior, 0)


        Dim ReceitaDEstadoDescontoVencimentos As Double = SaldorecDOEstado

        Dim OperTesouraria As Double = 0

        ' Sums the previous-year balance of every type-2 row labelled "Coluna 6". No match gives
        ' 0.
        Dim DTOOperTesouraria As List(Of DTOBalancete) = DTOBalancete.FindAll(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6")

        Dim ValorFinal As Double = DTOOperTesouraria.Sum(Function(x) x.Saldo_AnoAnterior)

        ' The same sum for "Coluna 5". It is used only when ReceitasComoOpTesouraria is true.
        Dim DTOOperTesourariaNextYear As List(Of DTOBalancete) = DTOBalancete.FindAll(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 5")

        Dim ValorFinalNextYear As Double = DTOOperTesourariaNextYear.Sum(Function(x) x.Saldo_AnoAnterior)

        ' Only the first type-3 row counts; any later type-3 rows are ignored. With no such row
        ' the discount amount stays 0.
        Dim DTOOperTesourariaDescVencimentosValorSalariado_Col5 As DTOBalancete = DTOBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 3)
        Dim DescontosVencimentosValorSalariado As Double = 0
        If DTOOperTesourariaDescVencimentosValorSalariado_Col5 IsNot Nothing Then
            DescontosVencimentosValorSalariado = DTOOperTesourariaDescVencimentosValorSalariado_Col5.Saldo_AnoAnterior
        End If

        Dim DurOccRecOrdem As Double = 0

        ' Example: Coluna 6 = 100, Coluna 5 = 50, discounts = 30, state balance = 10. With the
        ' flag set this gives 100 + 50 + 20 = 170; without it, 100 + 20 = 120.
        If ReceitasComoOpTesouraria Then
            DurOccRecOrdem = ValorFinal + ValorFinalNextYear + (DescontosVencimentosValorSalariado - SaldorecDOEstado)
        Else
            DurOccRecOrdem = ValorFinal + (DescontosVencimentosValorSalariado - SaldorecDOEstado)
        End If

        ' The discount amount net of the state balance. It can be negative when the state balance
        ' exceeds the type-3 row.
        Dim ExecOccDescontosVencimentos As Double = DescontosVencimentosValorSalariado - SaldorecDOEstado
        Res.Add(New DTOFluxosCaixa.Linha("", "          Na posse do tesouro", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        Res.Add(New DTOFluxosCaixa.Linha("", "      De receita do estado - fundos alheios", SaldorecDOEstado.ToString("0.00"), SaldorecDOEstado.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDeReceitaDoEstado, ""))

        Res.Add(New DTOFluxosCaixa.Linha("", "      De operações de tesouraria - fundos alheios", DurOccRecOrdem.ToString("0.00"), DurOccRecOrdem.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDeOperDeTesouraria, ""))

        Res.Add(New DTOFluxosCaixa.Linha("", "      Descontos em vencimentos e salários - retenção no tesouro", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        ' These two amounts are concatenated into the label text. They therefore show in the
        ' description with empty value columns.
        Res.Add(New DTOFluxosCaixa.Linha("", "          Receitas do estado ............... " + ReceitaDEstadoDescontoVencimentos.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDescontosVencimentosSalariosReceitaDoEstado, ""))

        Res.Add(New DTOFluxosCaixa.Linha("", "          De operações de tesouraria........" + ExecOccDescontosVencimentos.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        Return Res

    End Function

    ''' <summary>
    ''' Emits a "De receitas próprias" heading followed by per-source lines. Sources come from
    ''' FFService codes and literals in a fixed display order.
    ''' </summary>
    Private Function ProcessaReceitasPropriasPosseServico(Lst As List(Of DTOBalancete), AnoEconomico As Integer, IdEscola As Integer, ByVal SaldoInicialCol5 As List(Of DTOColunas), ByVal ReceitasComoOpTesouraria As Boolean) As List(Of DTOFluxosCaixa.Linha)

        Dim Res As New List(Of DTOFluxosCaixa.Linha)

        ' Amounts come only from rows with Tipo_Rubrica 5 and Tipo_Linha 1. The source list below
        ' is taken from every row of Lst, so sources without such rows are skipped at the Count
        ' check.
        Dim ReceitasPropriasPossedeServico As List(Of DTOBalancete) = Lst.FindAll(Function(x) (x.Tipo_Rubrica = 5 And x.Tipo_Linha = 1))

        Dim RubricasPosseServico As List(Of DTOBalancete) = Lst
        Dim lstFF As List(Of String) = RubricasPosseServico.Select(Function(x) x.Nome_FonteFinanc).Distinct.ToList

        ' Sets the output order. A funding source present in Lst but absent from these checks
        ' produces no lines.
        Dim lstFFOrdenada As New List(Of String)
        If lstFF.Contains(FFService.GetFF_113(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_113(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_119(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_119(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_121(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_121(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_121(AnoEconomico, "019")) Then lstFFOrdenada.Add(FFService.GetFF_121(AnoEconomico, "019"))
        If lstFF.Contains(FFService.GetFF_123(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_123(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_123(AnoEconomico, "019")) Then lstFFOrdenada.Add(FFService.GetFF_123(AnoEconomico, "019"))

        If lstFF.Contains(FFService.GetFF_129(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_129(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_129(AnoEconomico, "019")) Then lstFFOrdenada.Add(FFService.GetFF_129(AnoEconomico, "019"))


        ' These codes are compared as literals rather than through FFService.
        If lstFF.Contains("242") Then lstFFOrdenada.Add("242")
        If lstFF.Contains("242019") Then lstFFOrdenada.Add("242019")

        If lstFF.Contains(FFService.GetFF_243(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_243(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_243(AnoEconomico, "019")) Then lstFFOrdenada.Add(FFService.GetFF_243(AnoEconomico, "019"))

        If lstFF.Contains("280") Then lstFFOrdenada.Add("280")
        If lstFF.Contains(FFService.GetFF_282(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_282(AnoEconomico, ""))

        If lstFF.Contains(FFService.GetFF_288(AnoEconomico, "")) Then lstFFOrdenada.Add(FFService.GetFF_288(AnoEconomico, ""))
        If lstFF.Contains(FFService.GetFF_288(AnoEconomico, "019")) Then lstFFOrdenada.Add(FFService.GetFF_288(AnoEconomico, "019"))

        Res.Add(New DTOFluxosCaixa.Linha("", "      De receitas próprias", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        For Each strFF In lstFFOrdenada

            Dim lstRecPFF As List(Of DTOBalancete) = ReceitasPropriasPossedeServico.FindAll(Function(x) x.Nome_FonteFinanc = strFF)

            ' A source with no qualifying rows gets no lines. A source with rows always gets both
            ' Correntes and Capital lines, even when they are 0.
            If lstRecPFF.Count > 0 Then

                ' The medida defaults to "017". It becomes "019" when the source matches any code
                ' in the set below.
                Dim strMed As String = "017"
                If strFF.IsIn(FFService.GetFF_119(AnoEconomico, ""), FFService.GetFF_121(AnoEconomico, "019"), FFService.GetFF_123(AnoEconomico, "019"), FFService.GetFF_129(AnoEconomico, "019"), "242019", FFService.GetFF_243(AnoEconomico, "019"), FFService.GetFF_121(AnoEconomico, "019"), FFService.GetFF_288(AnoEconomico, "019"), FFService.GetFF_113(AnoEconomico, ""), FFService.GetFF_288(AnoEconomico, "019")) Then strMed = "019"

                'Correntes
                Dim LstRub As List(Of DTOBalancete) = lstRecPFF.FindAll(Function(x) (x.Nome_Rubrica.StartsWith("06.02.03") Or (x.Nome_Rubrica.StartsWith("01")) Or x.Nome_Rubrica.StartsWith("04")))

                ' Correntes sums previous-year balances of rubrics starting with 06.02.03, 01 or
                ' 04.
                Dim ValorFinal As Double = LstRub.Sum(Function(x) x.Saldo_AnoAnterior)

                Dim TotalCol5 As Double = 0

                ' When the flag is false, adds column-5 initial balances of type 4 for the same
                ' source and medida, on rubrics starting 06., 07. or 08. Example: 200 + 50 gives
                ' 250. When true, the total stays 0.
                If Not ReceitasComoOpTesouraria Then

                    Dim LstFFFiltrada As List(Of DTOColunas) = SaldoInicialCol5.FindAll(Function(x) (x.Tipo_Balancete = 4) AndAlso
                                                                                (x.Nome_FonteFinanc = strFF) AndAlso
                                                                               (x.Nome_Medida = strMed) AndAlso
                                                                               (x.Nome_Rubrica.StartsWith("06.") Or x.Nome_Rubrica.StartsWith("07.") Or x.Nome_Rubrica.StartsWith("08.")))

                    TotalCol5 = LstFFFiltrada.Sum(Function(x) x.Valor)

                End If

                ValorFinal += TotalCol5

                ' The source code is passed as the last argument so the line can be traced back to
                ' its funding source.
                Res.Add(New DTOFluxosCaixa.Linha("", "          FF " & strFF & " Correntes - medida " & strMed, ValorFinal.ToString("0.00"), ValorFinal.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_LstFFSaldoGerAnteriorRecPropPosseServico, strFF))

                'Capital
                LstRub = lstRecPFF.FindAll(Function(x) (x.Nome_Rubrica.StartsWith("11.02.00")))
                ' Capital uses only rubrics starting 11.02.00, with no column-5 addition.
                ValorFinal = LstRub.Sum(Function(x) x.Saldo_AnoAnterior)

                Res.Add(New DTOFluxosCaixa.Linha("", "          FF " & strFF & " Capital - medida " & strMed, ValorFinal.ToString("0.00"), ValorFinal.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_LstFFSaldoGerAnteriorRecPropPosseServico, strFF))


            End If
        Next

        ' An empty Lst still returns the single heading line.
        Return Res

    End Function


End Class
End Namespace
