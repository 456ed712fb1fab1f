' Fills the cash-and-cash-equivalents lines of the 2018 cash-flow report from trial-balance rows
' for the current period and the previous one. PreencheValoresDoBalancete writes the opening and
' closing totals. It splits each total into a budget-execution part and a treasury-operations part
' using GetSaldoConta07. It calls PreencheSubLinhasFF to attach breakdown sub-lines under the
' opening and closing balance lines. Target lines are looked up by TipoItem, and a type missing
' from LstDados is skipped.
Imports Contabilidade.BR
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class FluxosCaixa2018Service


#Region "GetBalancente2018"

   ''' <summary>
   ''' Mutates the Dados objects found in LstDados rather than replacing the list. Each found line
   ''' gets a pair through SetValores(current, previous), with the previous column always taken from
   ''' LstBalanceteAnterior. Mes is used only for the treasury-balance lookups.
   ''' </summary>
   Private Sub PreencheValoresDoBalancete(ByRef LstDados As List(Of Dados), LstBalancete As List(Of DTOBalancete), LstBalanceteAnterior As List(Of DTOBalancete), AnoEconomico As Integer, Mes As Integer)
      Dim tmp02 As Dados
      Dim Valor As Double

      tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.CaixaEquivalentesInicioPeriodo)
      Valor = 0
      If Not tmp02 Is Nothing Then
         ' The opening total is the sum of Saldo_AnoAnterior over every balance row, rounded to
         ' two decimals. An empty list gives 0.
         Valor = Arredonda(LstBalancete.Sum(Function(x) x.Saldo_AnoAnterior), 2)
         Dim ValAnterior As Double = Arredonda(LstBalanceteAnterior.Sum(Function(x) x.Saldo_AnoAnterior), 2)
         tmp02.Linha.SetValores(Valor, ValAnterior)
      End If

      Valor = 0
      tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.CaixaEquivalentesFimPeriodo)
      If Not tmp02 Is Nothing Then
         ' The closing total uses Saldo_Transitar instead of Saldo_AnoAnterior, over the same
         ' rows.
         Valor = Arredonda(LstBalancete.Sum(Function(x) x.Saldo_Transitar), 2)
         Dim ValAnterior As Double = Arredonda(LstBalanceteAnterior.Sum(Function(x) x.Saldo_Transitar), 2)
         tmp02.Linha.SetValores(Valor, ValAnterior)
      End If

      'SubItens ?
      PreencheSubLinhasFF(LstDados, LstBalancete, LstBalanceteAnterior, TipoItem.SaldoGer_CaixaEquivalentesInicioPeriodo, True)

      ' The treasury balance for the current column uses the requested year and month. The
      ' previous column always uses the prior year with month 14. True selects the opening
      ' figures, and the same calls with False further down give the closing ones.
      Dim ValorSaldoTeso As Double = GetSaldoConta07(AnoEconomico, Mes, True)
      Dim ValorSaldoTesoAnterior As Double = GetSaldoConta07(AnoEconomico - 1, 14, True)

      tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_ExecucaoOrcamentalInicioPeriodo)
      If Not tmp02 Is Nothing Then
         Dim ValSaldoGerExecOrc As Double = Arredonda(LstBalancete.Sum(Function(x) x.Saldo_AnoAnterior), 2)
         Dim ValRestoPagarNaoProc As Double = 0
         ' ValRestoPagarNaoProc is set to 0, so ValDif is just the rounded total. The execution
         ' part is the total minus the treasury balance. For example, a 1500.00 total with a
         ' 300.00 treasury balance gives 1200.00.
         Dim ValDif As Double = Arredonda(ValSaldoGerExecOrc + ValRestoPagarNaoProc, 2)
         Valor = Arredonda(ValDif - ValorSaldoTeso, 2)
         'anterior
         ValSaldoGerExecOrc = Arredonda(LstBalanceteAnterior.Sum(Function(x) x.Saldo_AnoAnterior), 2)
         ValRestoPagarNaoProc = 0
         ValDif = Arredonda(ValSaldoGerExecOrc + ValRestoPagarNaoProc, 2)
         Dim ValAnterior As Double = Arredonda(ValDif - ValorSaldoTesoAnterior, 2)

         tmp02.Linha.SetValores(Valor, ValAnterior)
      End If

      tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_OperacoesTesourariaInicioPeriodo)
      If Not tmp02 Is Nothing Then
         ' The treasury line gets the GetSaldoConta07 results as returned, so this line and the
         ' execution line add back to the total before the final rounding.
         tmp02.Linha.SetValores(ValorSaldoTeso, ValorSaldoTesoAnterior)
      End If


      'SubItens 2 FF

      PreencheSubLinhasFF(LstDados, LstBalancete, LstBalanceteAnterior, TipoItem.SaldoGer_CaixaEquivalentesFimPeriodo, False)

      ' These calls reuse the variables with False, so the closing split below is based on the
      ' closing treasury balances.
      ValorSaldoTeso = GetSaldoConta07(AnoEconomico, Mes, False)
      ValorSaldoTesoAnterior = GetSaldoConta07(AnoEconomico - 1, 14, False)

      tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_ExecucaoOrcamentalFimPeriodo)
      If Not tmp02 Is Nothing Then
         Dim ValSaldoGerExecOrc As Double = Arredonda(LstBalancete.Sum(Function(x) x.Saldo_Transitar), 2)
         Dim ValRestoPagarNaoProc As Double = 0
         Dim ValDif As Double = Arredonda(ValSaldoGerExecOrc + ValRestoPagarNaoProc, 2)
         Valor = Arredonda(ValDif - ValorSaldoTeso, 2)
         'anterior
         ValSaldoGerExecOrc = Arredonda(LstBalanceteAnterior.Sum(Function(x) x.Saldo_Transitar), 2)
         ValRestoPagarNaoProc = 0
         ValDif = Arredonda(ValSaldoGerExecOrc + ValRestoPagarNaoProc, 2)
         Dim ValAnterior As Double = Arredonda(ValDif - ValorSaldoTesoAnterior, 2)

         tmp02.Linha.SetValores(Valor, ValAnterior)
      End If

      tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_OperacoesTesourariaFimPeriodo)
      If Not tmp02 Is Nothing Then
         tmp02.Linha.SetValores(ValorSaldoTeso, ValorSaldoTesoAnterior)
      End If
   End Sub

   ''' <summary>
   ''' Appends sub-lines to the line of type Tipo without clearing SubLinhas first, so a second call
   ''' for the same Tipo adds duplicate rows. If no line of that type exists, nothing is added.
   ''' </summary>
   Private Sub PreencheSubLinhasFF(ByRef LstDados As List(Of Dados), LstBalancete As List(Of DTOBalancete), LstBalanceteAnterior As List(Of DTOBalancete), Tipo As TipoItem, SaldoInicial As Boolean)
      Dim tmp02 = LstDados.Find(Function(x) x.Linha.Tipo = Tipo)
      If tmp02 Is Nothing Then
         Exit Sub
      End If
      ' Only rows whose funding-source name starts with a digit are treated as funding sources.
      Dim LstBalFonteRec = LstBalancete.FindAll(Function(x) IsNumeric(Strings.Left(x.Nome_FonteFinanc, 1)))
      Dim LstBalAntFonteRec = LstBalanceteAnterior.FindAll(Function(x) IsNumeric(Strings.Left(x.Nome_FonteFinanc, 1)))

      ' The names from both periods are merged and deduplicated. A source seen in only one period
      ' still gets a sub-line, with 0 on the other side because the sum of an empty list is 0.
      Dim lstFonteRec As List(Of String) = LstBalFonteRec.Select(Function(x) x.Nome_FonteFinanc).ToList()
      lstFonteRec.AddRange(LstBalAntFonteRec.Select(Function(x) x.Nome_FonteFinanc))
      lstFonteRec = lstFonteRec.Distinct().ToList()
      For Each item In lstFonteRec
         Dim LstBalFonteRec_X = LstBalFonteRec.FindAll(Function(x) x.Nome_FonteFinanc = item)
         Dim LstBalAntFonteRec_X = LstBalAntFonteRec.FindAll(Function(x) x.Nome_FonteFinanc = item)
         If LstBalFonteRec_X.Count > 0 Or LstBalAntFonteRec_X.Count > 0 Then
            Dim ValFonteRec As Double = 0
            Dim ValFonteRecAnt As Double = 0
            ' SaldoInicial chooses between the opening balance (Saldo_AnoAnterior) and the closing
            ' one (Saldo_Transitar), matching the parent line.
            If SaldoInicial Then
               ValFonteRec = Arredonda(LstBalFonteRec_X.Sum(Function(x) x.Saldo_AnoAnterior), 2)
               ValFonteRecAnt = Arredonda(LstBalAntFonteRec_X.Sum(Function(x) x.Saldo_AnoAnterior), 2)
            Else
               ValFonteRec = Arredonda(LstBalFonteRec_X.Sum(Function(x) x.Saldo_Transitar), 2)
               ValFonteRecAnt = Arredonda(LstBalAntFonteRec_X.Sum(Function(x) x.Saldo_Transitar), 2)
            End If

            ' The label is "FF - " plus the source name, and the name alone is also passed to the
            ' constructor. The display strings carry two decimals, so 1234.5 becomes "1234.50"
            ' using the current culture's separator.
            Dim SubLinha As New Dados.DadosLinha("FF - " & item, TipoItem.SemTipo, Formatacao.GetDefault(), "", item, "", ValFonteRec, ValFonteRecAnt, ValFonteRec.ToString("0.00"), ValFonteRecAnt.ToString("0.00"))
            tmp02.SubLinhas.Add(SubLinha)
         End If
      Next

      'Preencher ico
      Dim LstBalOutroICO = LstBalancete.FindAll(Function(x) x.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos"))
      ' The second group selects rows whose Nome_Rubrica is one of the two listed names. It
      ' applies the same union, sum and SaldoInicial logic per rubric name.
      Dim LstBalAntOutroICO = LstBalanceteAnterior.FindAll(Function(x) x.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos"))
      Dim LstOutroICO As List(Of String) = LstBalOutroICO.Select(Function(x) x.Nome_Rubrica).ToList()
      LstOutroICO.AddRange(LstBalAntOutroICO.Select(Function(x) x.Nome_Rubrica))
      LstOutroICO = LstOutroICO.Distinct().ToList()
      For Each item In LstOutroICO
         Dim LstBalFonteRec_X = LstBalOutroICO.FindAll(Function(x) x.Nome_Rubrica = item)
         Dim LstBalAntFonteRec_X = LstBalAntOutroICO.FindAll(Function(x) x.Nome_Rubrica = item)
         If LstBalFonteRec_X.Count > 0 Or LstBalAntFonteRec_X.Count > 0 Then
            Dim ValOutroICO As Double = 0
            Dim ValOutroICOAnt As Double = 0
            If SaldoInicial Then
               ValOutroICO = Arredonda(LstBalFonteRec_X.Sum(Function(x) x.Saldo_AnoAnterior), 2)
               ValOutroICOAnt = Arredonda(LstBalAntFonteRec_X.Sum(Function(x) x.Saldo_AnoAnterior), 2)
            Else
               ValOutroICO = Arredonda(LstBalFonteRec_X.Sum(Function(x) x.Saldo_Transitar), 2)
               ValOutroICOAnt = Arredonda(LstBalAntFonteRec_X.Sum(Function(x) x.Saldo_Transitar), 2)
            End If

            ' Unlike the funding-source rows, the label is the bare rubric name and the
            ' source-name argument is left empty.
            Dim SubLinha As New Dados.DadosLinha(item, TipoItem.SemTipo, Formatacao.GetDefault(), "", "", "", ValOutroICO, ValOutroICOAnt, ValOutroICO.ToString("0.00"), ValOutroICOAnt.ToString("0.00"))
            tmp02.SubLinhas.Add(SubLinha)
         End If
      Next
   End Sub

#End Region

End Class
End Namespace
