' Builds the audit-court report object for one school and economic year. Each entry point gathers
' six lists (expenses, revenue, bank reconciliation, opening and closing, receipts, payments) from
' helper methods and wraps them in one DTOTribunalContas. GetTribunalContas uses the original
' helpers. GetTribunalContasApartir2014 leaves the expense and revenue lists empty.
' GetTribunalContasApartir2016 fills those two lists through the _Apartir2014 helpers. Both later
' variants load the December and January balance sheets, feeding January to receipts from 2016
' onward and December otherwise; payments always get December. Every helper receives the header
' key set to 0, and GetTribunalContas_Despesas only loads data when that key is 0.
Imports ContabilidadeDAL.BD
Imports Constantes

Imports System.Xml

Imports ContabilidadeDAL.DALDTOs

Namespace DAL
   Partial Public Class TribunalContasService

#Region "Declarações"

      Dim Reader As XmlTextReader
      Dim CaminhoFicheiroXML As String = ""
      Dim ListaErros As New List(Of String)
      Dim ListaErrosComXml As New List(Of String)

      Dim NumeroLinhasParaErrosXML As Integer = 0

#End Region

#Region "Métodos Públicos"

      ''' <summary>
      ''' Devolve todos os dados do Tribunal de Contas da Conta Gerência.
      ''' </summary>
      ''' <param name="IDEscola"></param>
      ''' <param name="FKAnoEconomico"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Public Function GetTribunalContas(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, UsaSase As Boolean) As DTOTribunalContas

         '--------------------------------------------------------------------------------------
         'Dados Gerais do Tribunal de Contas
         '--------------------------------------------------------------------------------------
         Dim PKTribunalContas As Integer = 0
         Dim NIF As String = ""
         Dim CodigoPostal As String = ""

         ' PKTribunalContas is still 0 here, so GetTribunalContas_Despesas takes its branch that
         ' loads the Conta Gerência; with any other key it would return an empty list.
         Dim ListaTribunalContasDespesas As List(Of DTOTribunalContasDespesas) = Me.GetTribunalContas_Despesas(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         Dim ListaTribunalContasReceita As List(Of DTOTribunalContasReceita) = Me.GetTribunalContas_Receitas(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         Dim ListaTribunalContasRecBancaria As List(Of DTOTribunalContasRecBancaria) = Me.GetTribunalContas_RecBancaria(PKTribunalContas, IDEscola, FKAnoEconomico)
         Dim ListaTribunalContasAberturaEncerr As List(Of DTOTribunalContasAberturaEncerr) = Me.GetTribunalContas_AberturaEncerr(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         Dim ListaTribunalContasRecebimento As List(Of DTOTribunalContasRecebPagam) = Me.GetTribunalContas_Recebimento(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         Dim ListaTribunalContasPagamento As List(Of DTOTribunalContasRecebPagam) = Me.GetTribunalContas_Pagamento(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)

         ' The header fields go into the result exactly as initialised: key 0, empty NIF and empty
         ' postal code. Only the six lists carry computed data.
         Return New DTOTribunalContas(PKTribunalContas, NIF, CodigoPostal,
                                      ListaTribunalContasDespesas, ListaTribunalContasReceita,
                                      ListaTribunalContasRecBancaria, ListaTribunalContasAberturaEncerr,
                                      ListaTribunalContasRecebimento, ListaTribunalContasPagamento)

      End Function

      ''' <summary>
      ''' Builds the report from balance-sheet data. The expense and revenue lists stay new and
      ''' empty. Receipts and payments come from the _Apartir2014 helpers, which take a
      ''' balance-sheet list instead of reading it themselves.
      ''' </summary>
      Public Function GetTribunalContasApartir2014(ByVal IDEscola As Integer, _
                                                   ByVal FKAnoEconomico As Integer, _
                                                   ByVal AnoEconomico As Integer, _
                                                   UsaSase As Boolean) As DTOTribunalContas

         Dim servicoBalancete As New BalanceteService

         '--------------------------------------------------------------------------------------
         'Dados Gerais do Tribunal de Contas
         '--------------------------------------------------------------------------------------
         Dim PKTribunalContas As Integer = 0
         Dim NIF As String = ""
         Dim CodigoPostal As String = ""

         ' Both calls request the same AnoEconomico with the False flag passed through unchanged;
         ' only the month differs (12, then 1). Both lists are fetched before it is known which
         ' one receipts will use.
         Dim LDTODezembro As List(Of DTOBalancete) = servicoBalancete.GetBalancete(IDEscola, AnoEconomico, 12, False, UsaSase)

         Dim LDTOJaneiro As List(Of DTOBalancete) = servicoBalancete.GetBalancete(IDEscola, AnoEconomico, 1, False, UsaSase)

         Dim ListaTribunalContasDespesas As New List(Of DTOTribunalContasDespesas)
         Dim ListaTribunalContasReceita As New List(Of DTOTribunalContasReceita)
         'Alterar
         Dim ListaTribunalContasRecBancaria As List(Of DTOTribunalContasRecBancaria) = Me.GetTribunalContas_RecBancaria(PKTribunalContas, IDEscola, FKAnoEconomico)
         'Alterar
         Dim ListaTribunalContasAberturaEncerr As List(Of DTOTribunalContasAberturaEncerr) = Me.GetTribunalContas_AberturaEncerr(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         'Alterar
         Dim lista As List(Of DTOBalancete) = If(AnoEconomico >= 2016, LDTOJaneiro, LDTODezembro)

         ' The receipts list is chosen by year. AnoEconomico 2015 uses the December balance sheet,
         ' while 2016 or later uses the January one.
         Dim ListaTribunalContasRecebimento As List(Of DTOTribunalContasRecebPagam) = Me.GetTribunalContas_Recebimento_Apartir2014(PKTribunalContas, IDEscola, FKAnoEconomico, lista, UsaSase)
         ' Payments always take the December balance sheet, whatever the year.
         Dim ListaTribunalContasPagamento As List(Of DTOTribunalContasRecebPagam) = Me.GetTribunalContas_Pagamento_Apartir2014(PKTribunalContas, IDEscola, FKAnoEconomico, LDTODezembro, UsaSase)

         Return New DTOTribunalContas(PKTribunalContas, NIF, CodigoPostal,
                                      ListaTribunalContasDespesas, ListaTribunalContasReceita,
                                      ListaTribunalContasRecBancaria, ListaTribunalContasAberturaEncerr,
                                      ListaTribunalContasRecebimento, ListaTribunalContasPagamento)
      End Function

      ''' <summary>
      ''' Identical to the 2014 variant except that expenses and revenue are filled by the
      ''' _Apartir2014 helpers. The expense helper also receives AnoEconomico alongside
      ''' FKAnoEconomico.
      ''' </summary>
      Public Function GetTribunalContasApartir2016(ByVal IDEscola As Integer, _
                                                   ByVal FKAnoEconomico As Integer, _
                                                   ByVal AnoEconomico As Integer, _
                                                   UsaSase As Boolean) As DTOTribunalContas

         Dim servicoBalancete As New BalanceteService

         '--------------------------------------------------------------------------------------
         'Dados Gerais do Tribunal de Contas
         '--------------------------------------------------------------------------------------
         Dim PKTribunalContas As Integer = 0
         Dim NIF As String = ""
         Dim CodigoPostal As String = ""

         Dim LDTODezembro As List(Of DTOBalancete) = servicoBalancete.GetBalancete(IDEscola, AnoEconomico, 12, False, UsaSase)

         Dim LDTOJaneiro As List(Of DTOBalancete) = servicoBalancete.GetBalancete(IDEscola, AnoEconomico, 1, False, UsaSase)


         ' Both helpers receive PKTribunalContas as 0, like every other list in this method.
         Dim ListaTribunalContasDespesas As List(Of DTOTribunalContasDespesas) = Me.GetTribunalContas_Despesas_Apartir2014(PKTribunalContas, IDEscola, FKAnoEconomico, AnoEconomico, UsaSase)
         Dim ListaTribunalContasReceita As List(Of DTOTribunalContasReceita) = Me.GetTribunalContas_Receitas_Apartir2014(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         'Alterar
         Dim ListaTribunalContasRecBancaria As List(Of DTOTribunalContasRecBancaria) = Me.GetTribunalContas_RecBancaria(PKTribunalContas, IDEscola, FKAnoEconomico)
         'Alterar
         Dim ListaTribunalContasAberturaEncerr As List(Of DTOTribunalContasAberturaEncerr) = Me.GetTribunalContas_AberturaEncerr(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
         'Alterar
         Dim lista As List(Of DTOBalancete) = If(AnoEconomico >= 2016, LDTOJaneiro, LDTODezembro)
         ' Same year rule as the 2014 variant: for example, 2016 sends the month-1 balance sheet
         ' and 2015 the month-12 one.
         Dim ListaTribunalContasRecebimento As List(Of DTOTribunalContasRecebPagam) = Me.GetTribunalContas_Recebimento_Apartir2014(PKTribunalContas, IDEscola, FKAnoEconomico, lista, UsaSase)
         Dim ListaTribunalContasPagamento As List(Of DTOTribunalContasRecebPagam) = Me.GetTribunalContas_Pagamento_Apartir2014(PKTribunalContas, IDEscola, FKAnoEconomico, LDTODezembro, UsaSase)

         Return New DTOTribunalContas(PKTribunalContas, NIF, CodigoPostal,
                                      ListaTribunalContasDespesas, ListaTribunalContasReceita,
                                      ListaTribunalContasRecBancaria, ListaTribunalContasAberturaEncerr,
                                      ListaTribunalContasRecebimento, ListaTribunalContasPagamento)

      End Function

      ''' <summary>
      ''' Devolve todos os dados de Tribunal de Contas - Despesas.
      ''' </summary>
      ''' <param name="PKTribunalContas"></param>
      ''' <param name="IDEscola"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Public Function GetTribunalContas_Despesas(ByVal PKTribunalContas As Integer, ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOTribunalContasDespesas)

         ' Stays empty and is returned as is when PKTribunalContas is not 0 or when no Conta
         ' Gerência record is found.
         Dim Lista As New List(Of DTOTribunalContasDespesas)
         If PKTribunalContas = 0 Then

            '---------------------------------------------------------------------------------------------------------------------------
            'Está a carregar os dados da Conta Gerência
            '---------------------------------------------------------------------------------------------------------------------------

            Dim conGerenciaService As New ContaGerenciaService
            ' First resolves the account key for the school and year, then loads the full record
            ' with that key. UsaSase is passed through, and False is passed as the fourth
            ' argument.
            Dim FKContaGerencia As Integer = conGerenciaService.GetPKContaGerencia(IDEscola, FKAnoEconomico)
            Dim DTOContaGerencia As DTOContaGerencia = conGerenciaService.GetContaGerencia(IDEscola, FKAnoEconomico, FKContaGerencia, False, UsaSase)

            Dim ComRubricas As New Dictionary(Of String, String)

            ' A loaded record whose key is 0 is treated as absent, so no rows are produced.
            If DTOContaGerencia.PK_ContaGerencia = 0 Then
               Return Lista
            End If

            '1º percorre as Rúbricas para colocar todos os códigos a calcular
            Dim CodigoStr As String = ""
            ' The first pass maps each distinct six-character code prefix to a description. The
            ' description is cut just before " (": for "Abc (xyz)", InStr gives 4, Mid keeps "Abc
            ' " and Trim gives "Abc". If " (" is absent, the whole text is kept. The first
            ' register seen for a prefix supplies its description.
            For Each R As DTOContGerenciaRegisto In DTOContaGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "1")

               CodigoStr = Mid(R.Codigo_Registo, 1, 6)

               If Not ComRubricas.ContainsKey(CodigoStr) Then
                  Dim PosParenteses As Integer = InStr(R.Descricao_Registo, " (")
                  Dim DescricaoStr As String = ""
                  DescricaoStr = Mid(R.Descricao_Registo, 1, If(PosParenteses = 0, Len(R.Descricao_Registo), PosParenteses))
                  ComRubricas.Add(CodigoStr, Trim(DescricaoStr))
               End If

            Next

            ' The second pass adds prefixes from type "242" expense registers whose code is longer
            ' than 8 characters. Prefixes already collected in the first pass keep their earlier
            ' description.
            For Each R As DTOContGerenciaRegisto In DTOContaGerencia.OrcamDespesas_Registos.Where(Function(x) x.Tipo_Registo = "242" And Len(x.Codigo_Registo) > 8)
               CodigoStr = Mid(R.Codigo_Registo, 1, 6)

               If Not ComRubricas.ContainsKey(CodigoStr) Then
                  Dim PosParenteses As Integer = InStr(R.Descricao_Registo, " (")
                  Dim DescricaoStr As String = ""
                  DescricaoStr = Mid(R.Descricao_Registo, 1, If(PosParenteses = 0, Len(R.Descricao_Registo), PosParenteses))
                  ComRubricas.Add(CodigoStr, Trim(DescricaoStr))
               End If
            Next

            '2º Calcula as várias rúbricas
            Dim Recebimentos As Double
            Dim RecebimentosAnoAnterior As Double
            Dim Saldo As Double
            Dim Total As Double
            ' Each collected prefix is totalled from both register lists. Only registers with
            ' codes of at most 8 characters that start with the prefix count, and descriptions
            ' containing "Capital" (case-sensitive) are excluded, because capital amounts go into
            ' a separate row further down.
            For Each Key As String In ComRubricas.Keys

               ' Reset for every prefix so amounts do not carry over between rows.
               Recebimentos = 0
               RecebimentosAnoAnterior = 0
               Saldo = 0

               'Rúbricas
               For Each R As DTOContGerenciaRegisto In DTOContaGerencia.OrcamDespesas_Registos.Where(Function(x) Mid(x.Codigo_Registo, 1, 6) = Key And Len(x.Codigo_Registo) <= 8 And Not x.Descricao_Registo.Contains("Capital"))
                  ' Credits whose upper-cased description contains "ANOS ANTERIORES)" go to the
                  ' previous-years total; all other credits count as current. The saldo is summed
                  ' for both kinds.
                  If InStr(UCase(R.Descricao_Registo), "ANOS ANTERIORES)") <> 0 Then
                     RecebimentosAnoAnterior += R.Valor_Credito
                  Else
                     Recebimentos += R.Valor_Credito
                  End If
                  Saldo += R.Valor_Saldo
               Next

               'Sub-Rúbricas:
               For Each R As DTOContGerenciaRegisto In DTOContaGerencia.OrcamEstado_Registos.Where(Function(x) Mid(x.Codigo_Registo, 1, 6) = Key And Len(x.Codigo_Registo) <= 8 And Not x.Descricao_Registo.Contains("Capital"))
                  If InStr(UCase(R.Descricao_Registo), "ANOS ANTERIORES)") <> 0 Then
                     RecebimentosAnoAnterior += R.Valor_Credito
                  Else
                     Recebimentos += R.Valor_Credito
                  End If
                  Saldo += R.Valor_Saldo
               Next

               ' The row total is current plus previous-year credit, rounded to 2 decimals with
               ' UtilService.Arredonda.
               Total = UtilService.Arredonda((Recebimentos + RecebimentosAnoAnterior), 2)

               '16-02-2015, Redmine #35721
               'Não deve incluir as rubricas com valor de total és zero.
               If Total = 0 Then
                  Continue For
               End If

               ' Splits the prefix into dotted pairs, e.g. "010203" becomes "01.02.03". A shorter
               ' key such as "0102" gives "01.02." because Mid returns "" past the end.
               Dim CodigoFormatado As String = Mid(Key, 1, 2) & "." & Mid(Key, 3, 2) & "." & Mid(Key, 5, 2)

               ' Execution percentage equals Total / (Saldo + Total) × 100, rounded to 2 places,
               ' and is 100 when the saldo is zero. Example: saldo 25 and total 75 give 75. If
               ' saldo is exactly minus total, the Double division yields an infinite value rather
               ' than an exception.
               Dim PercentagemExecucaoStr As Double = 100
               If Saldo <> 0 Then
                  PercentagemExecucaoStr = Math.Round((1 - (Saldo / (Saldo + Total))) * 100.0, 2)
               End If

               ' Total fills several amount slots. The current and previous-year credits are
               ' placed separately, each rounded, and the saldo is rounded; the remaining numeric
               ' slots are 0 and the last is an empty string.
               Dim DTO As New DTOTribunalContasDespesas(0,
                             CodigoFormatado,
                             ComRubricas(Key),
                             Total,
                             0,
                             Total,
                             UtilService.Arredonda(Recebimentos, 2),
                             UtilService.Arredonda(RecebimentosAnoAnterior, 2),
                             Total,
                             0,
                             UtilService.Arredonda(Saldo, 2), 0, PercentagemExecucaoStr, "")

               Lista.Add(DTO)
            Next

            'Antecipações
            For Each R As DTOContGerenciaRegisto In DTOContaGerencia.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "2")

               If R.Valor_Credito <> 0 Then

                  Dim PercentagemExecucaoStr As Double = 100

                  If R.Valor_Saldo <> 0 Then
                     PercentagemExecucaoStr = Math.Round((1 - (R.Valor_Saldo / (R.Valor_Saldo + R.Valor_Credito))) * 100.0, 2)
                  End If

                  Dim DTO As New DTOTribunalContasDespesas(0,
                                R.Codigo_Registo,
                                Replace(R.Descricao_Registo, "Receitas", "Despesas"),
                                R.Valor_Credito,
                                0,
                                R.Valor_Credito,
                                R.Valor_Credito,
                                0,
                                R.Valor_Credito,
                                0,
                                R.Valor_Saldo,
                                0,
                                PercentagemExecucaoStr, "")


                  Lista.Add(DTO)
               End If
            Next


            'Receitas
            Dim ReceitasRecebimentos As Double = DTOContaGerencia.OrcamDespesas_Registos.Where(Function(x) Len(x.Codigo_Registo) <= 8 And Not x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Credito)
            ' These totals span every expense register with a code of at most 8 characters,
            ' whatever its prefix, split by whether the description contains "Capital"; the credit
            ' total is computed on the line above.
            Dim ReceitasSaldo As Double = DTOContaGerencia.OrcamDespesas_Registos.Where(Function(x) Len(x.Codigo_Registo) <= 8 And Not x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Saldo)
            Dim ReceitasRecebimentosCapital As Double = DTOContaGerencia.OrcamDespesas_Registos.Where(Function(x) Len(x.Codigo_Registo) <= 8 And x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Credito)
            Dim ReceitasSaldoCapital As Double = DTOContaGerencia.OrcamDespesas_Registos.Where(Function(x) Len(x.Codigo_Registo) <= 8 And x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Saldo)
            ' The record's own-revenue credit and saldo are added only to the non-capital row
            ' below.
            Dim ReceitasProprias As Double = DTOContaGerencia.ReceitasProprias_Credito
            Dim ReceitasPropriasPagamentos As Double = DTOContaGerencia.ReceitasProprias_Saldo

            ' The "06.02.03" row depends only on register credit, so own revenue alone does not
            ' produce it. For example, register credit 0 with own-revenue credit 500 adds no row.
            If ReceitasRecebimentos <> 0 Then

               Dim PercentagemExecucaoStr As Double = 100

               ' The saldo and credit combine register and own-revenue amounts. The percentage is
               ' computed on these unrounded sums, while the row's amounts are rounded.
               Dim ValorSaldo As Double = (ReceitasSaldo + ReceitasPropriasPagamentos)
               Dim ValorCredito As Double = (ReceitasRecebimentos + ReceitasProprias)

               If ValorSaldo <> 0 Then
                  PercentagemExecucaoStr = Math.Round((1 - (ValorSaldo / (ValorSaldo + ValorCredito))) * 100.0, 2)
               End If

               Dim DTO As New DTOTribunalContasDespesas(0,
                             "06.02.03",
                             "Outras",
                             UtilService.Arredonda(ValorCredito, 2),
                             0,
                             UtilService.Arredonda(ValorCredito, 2),
                             UtilService.Arredonda(ValorCredito, 2),
                             0,
                             UtilService.Arredonda(ValorCredito, 2),
                             0,
                             UtilService.Arredonda(ValorSaldo, 2), 0,
                             PercentagemExecucaoStr, "")

               Lista.Add(DTO)
            End If


            'Receita ACÇÃO SOCIAL
            If ReceitasRecebimentosCapital <> 0 Then

               ' The "11.02.00" row carries only the "Capital" registers, appears only when their
               ' credit is non-zero, and uses the same percentage formula.
               Dim PercentagemExecucaoStr As Double = 100
               If ReceitasSaldoCapital <> 0 Then
                  PercentagemExecucaoStr = Math.Round((1 - (ReceitasSaldoCapital / (ReceitasSaldoCapital + ReceitasRecebimentosCapital))) * 100.0, 2)
               End If

               Dim DTO As New DTOTribunalContasDespesas(0,
                             "11.02.00",
                             "Diversas",
                             UtilService.Arredonda(ReceitasRecebimentosCapital, 2),
                             0,
                             UtilService.Arredonda(ReceitasRecebimentosCapital, 2),
                             UtilService.Arredonda(ReceitasRecebimentosCapital, 2),
                             0,
                             UtilService.Arredonda(ReceitasRecebimentosCapital, 2),
                             0,
                             UtilService.Arredonda(ReceitasSaldoCapital, 2), 0, PercentagemExecucaoStr, "")
               Lista.Add(DTO)
            End If

         End If

         ' Row order is the per-prefix rows in the dictionary's key enumeration order, then the
         ' type "2" rows, then the "06.02.03" row, then the "11.02.00" row.
         Return Lista

      End Function

#End Region

   End Class
End Namespace
