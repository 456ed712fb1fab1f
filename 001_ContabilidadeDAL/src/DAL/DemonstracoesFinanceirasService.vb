' Builds the dictionary of bracketed placeholders and text values used to fill a Word
' financial-statement document for one school and economic year. GetValoresDemonstracaoFinanceira
' collects several inputs: school data, the month-13 and month-14 POC trial balances, the month-12
' budget trial balance and, when an endpoint is given, inventory totals fetched over REST. It then
' merges the dictionaries built by the private helpers in a fixed order. Each helper filters its
' list by account or rubric prefix, sums balances per prefix and stores the sum, formatted with
' "n", under a bracketed key. The overloaded GetValoresBalancete methods return ValoresBalancete
' so the aggregating overload can keep running totals of requisitioned and spent amounts across
' funding sources.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports RestSharp

Namespace DAL
Public Class DemonstracoesFinanceirasService

#Region "Valores para preenchimento do Word"

    ''' <summary>
    ''' Carries one funding-source/rubric result. The two totals and their difference stay numeric
    ''' so the caller can keep running sums, and the already formatted entries for the document
    ''' travel alongside them.
    ''' </summary>
    Private Class ValoresBalancete
        Public Property Requisitado As Double
        Public Property Dispendido As Double
        Public Property Diferenca As Double
        Public Property DcValoresWord As Dictionary(Of String, String)

        Public Sub New(Requisitado As Double, Dispendido As Double, Diferenca As Double, DcValoresWord As Dictionary(Of String, String))

            Me.Requisitado = Requisitado
            Me.Dispendido = Dispendido
            Me.Diferenca = Diferenca
            Me.DcValoresWord = DcValoresWord
        End Sub
    End Class

    ''' <summary>
    ''' Every value in the result is a string already formatted for the document. Numbers use the
    ''' current culture's "n" format, so 1234.5 becomes "1,234.50" under an English culture.
    ''' </summary>
    Public Function GetValoresDemonstracaoFinanceira(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaASE As Boolean, ByVal EndPointCIBE As String, ByVal dataInicio As Date, ByVal dataFim As Date) As Dictionary(Of String, String)

        Dim esBll As New EscolaService()
        Dim dadosEscola As DTODadosEscola

        'dados da escola
        dadosEscola = esBll.GetValoresDTODadosEscola(1, "")

        Dim mapaBalBll As New MapaBalanceteService()

        Dim anConfBll As New AnoEconomicoConfService()

        ' The month-13 and month-14 identifiers are both derived from the start date, and each one
        ' selects a separate trial balance below.
        Dim Mes13 = DTOContaGerenciaDados.DaMes13ParaBalancete(dataInicio)
        Dim Mes14 = DTOContaGerenciaDados.DaMes14ParaBalancete(dataInicio)

        Dim pkAno = anConfBll.GetPKAnoEconomico(IdEscola, AnoEconomico)
        ' pkBal is reused. The month-13 key is consumed by GetBalancetePOC before it is
        ' overwritten with the month-14 key, so these four lines must keep this order.
        Dim pkBal = mapaBalBll.GetPKBalancete(IdEscola, pkAno, Mes13, dataInicio, dataFim)
        Dim BalMes13_POC = mapaBalBll.GetBalancetePOC(pkBal, AnoEconomico, True)
        pkBal = mapaBalBll.GetPKBalancete(IdEscola, pkAno, Mes14, dataInicio, dataFim)
        Dim BalMes14_POC = mapaBalBll.GetBalancetePOC(pkBal, AnoEconomico, True)

        Dim Bbll As New BalanceteService
        ' Month-12 budget trial balance (requisitioned and spent amounts by funding source and
        ' rubric), not a POC account balance; UsaASE is passed through to it.
        Dim BalMes12 = Bbll.GetBalancete(IdEscola, AnoEconomico, 12, False, UsaASE)

        Dim LstInventario As List(Of InventarioTipoAquisicao) = Nothing
        ' A blank endpoint makes the call return Nothing, and a failed call returns a response
        ' whose Dados is Nothing. Both paths end as an empty list, so inventory placeholders are
        ' still emitted with empty number lists and zero values.
        Dim dMsgErr = GetNumInventarioValoresPorTipoAquisicao(AnoEconomico, EndPointCIBE)
        If dMsgErr Is Nothing Then
            LstInventario = New List(Of InventarioTipoAquisicao)
        Else
            LstInventario = dMsgErr.Dados
        End If

        If LstInventario Is Nothing Then LstInventario = New List(Of InventarioTipoAquisicao)

        Dim hoje As Date = Date.Today

        Dim sDataPortaria As String = dadosEscola.DataPortaria

        ' A portaria date equal to this sentinel string is treated as absent, so the document
        ' shows only the portaria number followed by a space.
        If sDataPortaria = "01-01-1900" Then sDataPortaria = ""

        Dim _dic As New Dictionary(Of String, String)

        _dic.Add("[nome_da_escola]", dadosEscola.NomeEscola)
        _dic.Add("[morada_e_codigo_postal]", dadosEscola.Morada & " " & dadosEscola.Codigo_Postal)
        _dic.Add("[classificacao_organica]", dadosEscola.CodigoEscola)
        _dic.Add("[ministerio_da_educacao]", dadosEscola.CodMin_ME)
        _dic.Add("[portaria_e_data]", dadosEscola.PortariaEscola & " " & sDataPortaria)
        ' Both current-year keys receive the same value. The previous-year key is the year minus
        ' one, so 2023 gives "2022".
        _dic.Add("[ano_anterior_ao_de_impressao]", CStr(AnoEconomico - 1))
        _dic.Add("[ano_de_impressao]", AnoEconomico.ToString)
        _dic.Add("[ano_impressao]", AnoEconomico.ToString)

        ' Accounts in classes 1, 6 and 7 come from the month-13 balance, while class 3 comes from
        ' the month-14 balance.
        _dic.Merge(GetValoresBalanceteContas1(BalMes13_POC), True)
        _dic.Merge(GetValoresBalanceteContas3(BalMes14_POC), True)
        _dic.Merge(GetValoresBalanceteContas6(BalMes13_POC), True)
        _dic.Merge(GetValoresBalanceteContas7(BalMes13_POC, AnoEconomico), True)
        _dic.Merge(GetValoresBalancete(BalMes12, AnoEconomico), True)
        _dic.Merge(GetValoresInventario(LstInventario), True)

        Return _dic

    End Function

#End Region

#Region "__ Balancetes __"

#Region "Contas"


    ''' <summary>
    ''' Sums debit minus credit for class 1 accounts whose first three characters fall in the listed
    ''' groups, writing one entry per rubric prefix. A rubric matches every account that starts with
    ''' it, so "117" totals 117, 1171, 1172 and so on. A prefix with no matching accounts still gets
    ''' an entry with a zero value.
    ''' </summary>
    Private Function GetValoresBalanceteContas1(LstBal As List(Of DTOBalancetePOC)) As Dictionary(Of String, String)

        Dim _dic As New Dictionary(Of String, String)

        Dim LstBalConta1 = LstBal.FindAll(
            Function(x As DTOBalancetePOC)
                Return Left(x._ContaPoc, 3).IsIn("111", "117", "118", "121", "122", "131", "132", "133")
            End Function)

        Dim LstRubricas = New List(Of String) _
         From {"1111", "1112", "1113", "1114", "1115", "1119", "117", "118",
         "12111", "12112", "12113", "12114", "12115", "12119",
         "12211", "12212", "12213", "12214", "12215", "12219",
         "12221", "12222", "12223", "12224", "12225", "12229",
         "1311", "1312", "1321", "1322", "1331", "1332"}


        'Preenche o array com valores Requisitado/Pago para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            ' Example: accounts 12111 (debit 500, credit 200) and 121119 (debit 0, credit 50) both
            ' start with "12111", giving 300 + (-50) = 250.
            Dim LstRub1 = LstBalConta1.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub1.Sum(Function(x) x._SaldoDebito - x._SaldoCredito)

            ' Dictionary.Add throws on a duplicate key, so each prefix in the list must appear
            ' only once.
            _dic.Add("[Saldo_D-C_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        Return _dic
    End Function


    ''' <summary>
    ''' Applies the same debit-minus-credit summing to class 3, restricted to accounts starting with
    ''' "32" and using the month-14 balance passed in by the caller.
    ''' </summary>
    Private Function GetValoresBalanceteContas3(LstBal As List(Of DTOBalancetePOC)) As Dictionary(Of String, String)

        Dim _dic As New Dictionary(Of String, String)

        Dim LstBalConta3 = LstBal.FindAll(
            Function(x As DTOBalancetePOC)
                Return Left(x._ContaPoc, 2).IsIn("32")

            End Function)

        Dim LstRubricas = New List(Of String) _
            From {"32111", "32112", "32113", "32119", "32221", "323", "324", "325", "326", "327", "32891", "32892", "32899", "329"}

        'Preenche o array com valores Requisitado/Pago para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub3 = LstBalConta3.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub3.Sum(Function(x) x._SaldoDebito - x._SaldoCredito)

            _dic.Add("[Saldo_D-C_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        Return _dic
    End Function


    ''' <summary>
    ''' Class 6 totals for accounts starting 61, 63 or 68. The first list writes keys of the form
    ''' [Saldo_D-C_conta_x], while the second list, for the 63 group, writes [saldo_conta_x_D-C], so
    ''' the two loops feed differently spelled placeholders.
    ''' </summary>
    Private Function GetValoresBalanceteContas6(LstBal As List(Of DTOBalancetePOC)) As Dictionary(Of String, String)

        Dim _dic As New Dictionary(Of String, String)

        Dim LstBalConta6 = LstBal.FindAll(
            Function(x As DTOBalancetePOC)

                Return Left(x._ContaPoc, 2).IsIn("61", "63", "68")

            End Function)

        Dim LstRubricas = New List(Of String) _
            From {"61111", "61112", "61113", "61119", "61121", "6113", "6114", "6117", "61191", "61192",
                  "61199", "61211", "61212", "61213", "61214", "61219", "6122", "6123", "6124", "6125",
                  "61261", "61262", "61269", "6129", "6131", "6132", "6133", "6134",
                  "68411", "68412", "68413", "68414", "68421", "68422", "68423", "68424", "6849"}

        'Preenche o array com valores Requisitado/Pago para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub6 = LstBalConta6.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub6.Sum(Function(x) x._SaldoDebito - x._SaldoCredito)

            _dic.Add("[Saldo_D-C_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        ' Reassigning LstRubricas leaves the already filtered LstBalConta6 unchanged, and both
        ' loops share it.
        LstRubricas = New List(Of String) _
            From {"630", "631", "632", "633", "634", "635", "636", "638", "639"}

        'Preenche o array com valores Requisitado/Pago para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub6 = LstBalConta6.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub6.Sum(Function(x) x._SaldoDebito - x._SaldoCredito)

            _dic.Add("[saldo_conta_" & rub & "_D-C]", rubValor.ToString("n"))
        Next

        Return _dic
    End Function


    ''' <summary>
    ''' Class 7 totals use credit minus debit in every loop, including the 70 group, so an account
    ''' with debit 100 and credit 30 contributes -70. Each group (72, 71, 70, 75) is first filtered
    ''' from LstBalConta7 by its exact two-character start, then matched by rubric prefix.
    ''' </summary>
    Private Function GetValoresBalanceteContas7(LstBal As List(Of DTOBalancetePOC), ano As Integer) As Dictionary(Of String, String)

        Dim _dic As New Dictionary(Of String, String)

        Dim LstBalConta7 = LstBal.FindAll(
            Function(x As DTOBalancetePOC)

                Return Left(x._ContaPoc, 2).IsIn("70", "71", "72", "75")

            End Function)

        '"Transferências" tem a componente de proveitos e custos
        Dim LstRubricas = New List(Of String) From {"7201", "7202", "7203", "7204", "720501", "720502",
                "7205031", "7205039", "720504", "720505",
            "720506", "720507", "720508", "720509", "720599",
            "7206", "7207", "7208111", "7208112", "7208113", "7208114", "7208115", "7208119", "720819", "72082",
            "72083", "72084", "72089", "7209", "7210", "7211", "7212", "7213", "7214", "7299"}

        ' Only accounts starting with "72" are considered for the first rubric list, even though
        ' LstBalConta7 also holds the 70, 71 and 75 groups.
        Dim LstBalRubs7Both = LstBalConta7.FindAll(Function(x As DTOBalancetePOC) Left(x._ContaPoc, 2) = "72")

        'Preenche o array com valores SaldoMonetario para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub7 = LstBalRubs7Both.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub7.Sum(Function(x) x._SaldoCredito - x._SaldoDebito)

            _dic.Add("[Saldo_C-D_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        Dim LstBalConta7Proveitos = LstBalConta7.FindAll(Function(x As DTOBalancetePOC) Left(x._ContaPoc, 2) = "71")

        LstRubricas = New List(Of String) _
                From {"71111", "71119", "71121", "71129", "7119", "71201",
                      "7120211", "7120212", "7120213", "7120214", "7120215", "7120219",
                       "7120221", "7120222", "7120223", "7120224", "7120225", "7120229",
                       "712023", "712024", "71203", "712041", "71205", "71206", "71207", "71208",
                       "7129911", "7129912", "712999", "713", "714", "717", "718"}

        'Preenche o array com valores SaldoMonetario para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub7 = LstBalConta7Proveitos.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub7.Sum(Function(x) x._SaldoCredito - x._SaldoDebito)
            _dic.Add("[Saldo_C-D_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        Dim LstBalConta7Custos = LstBalConta7.FindAll(Function(x As DTOBalancetePOC) Left(x._ContaPoc, 2) = "70")

        LstRubricas = New List(Of String) From {"70101", "70102", "70103", "70104", "70105", "701061", "701062",
                        "70107", "70199", "70201", "70202", "70203", "70204", "70205",
                        "702061", "702062", "702063", "70207", "70208", "70209", "70210",
                        "70211", "70212", "70213", "70214", "70299", "70311", "70312", "70313",
                        "70314", "70319", "70321", "70322", "7039", "704101", "704102", "704103",
                        "704104", "704105", "704106", "704107", "704108", "704109", "704110",
                        "704111", "704112", "704113", "704114", "704115", "704116", "704117",
                        "704118", "704119", "704120", "704121", "704122", "704123", "7041991",
                        "7041992", "7041993", "7041998", "7041999", "7042", "704301", "704302", "704303",
                        "704304", "704305", "704306", "704307", "704308", "704309", "704310", "704399",
                        "70441", "70442", "70443", "70444", "70449"}

        'Preenche o array com valores Custos/Perdas para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub7 = LstBalConta7Custos.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub7.Sum(Function(x) x._SaldoCredito - x._SaldoDebito)

            _dic.Add("[Saldo_C-D_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        '+transferencias proveitos
        LstRubricas = New List(Of String) From {"751111111", "7511111121", "7511111122", "7511111123", "7511111124",
       "751111119", "75111112", "75111131", "75111132", "75111191",
    "75111192", "75111211", "75111212", "7511123119", "7511123121", "7511123129", "7511123139", "7511123149",
       "7511123159", "75111232", "7511129121", "7511129122", "7511129123", "7511129124", "751112919",
       "751112921", "751112929", "75111293", "751115311", "7511153121", "7511153122", "7511153123",
       "7511153124", "751115319", "751124311", "751124312", "751124319", "75112432", "75112821",
       "75112822", "75112881", "75112882", "7512111", "7512112", "7512113", "7512119", "7512121",
       "7512122", "751213", "751214", "75122", "75123", "75124", "75125", "75126", "75127", "7519123111",
       "7519123112", "7519123113", "7519123114", "751991", "751992"}

        ' From 2023 one extra rubric is appended, so earlier years produce no placeholder for it.
        ' The literal is not already in the list, so appending does not trigger a duplicate-key
        ' Add below.
        If ano >= 2023 Then LstRubricas.Add("751912319")

        Dim LstBalConta7Proveito = LstBalConta7.FindAll(Function(x As DTOBalancetePOC) Left(x._ContaPoc, 2) = "75")

        'Preenche o array com valores SaldoMonetario para cada FF e respectiva rubrica e adiciona ao dicionário (Word)
        For Each rub In LstRubricas

            Dim LstRub7 = LstBalConta7Proveito.FindAll(Function(x) x._ContaPoc.StartsWith(rub))
            Dim rubValor = LstRub7.Sum(Function(x) x._SaldoCredito - x._SaldoDebito)

            _dic.Add("[Saldo_C-D_conta_" & rub & "]", rubValor.ToString("n"))
        Next

        Return _dic
    End Function

#End Region

    ''' <summary>
    ''' Single-rubric form: selects budget lines whose funding-source name shares its first three
    ''' characters with FF and whose rubric name begins with Rubrica1. The filter uses FF as given,
    ''' while the key text uses the first three characters of the FF mapped by
    ''' FFService.MapFFAntigas, so the placeholder name can differ from the filter value.
    ''' </summary>
    Private Function GetValoresBalancete(LstBal As List(Of DTOBalancete), FF As String, Rubrica1 As String) As ValoresBalancete


        Dim _dic As New Dictionary(Of String, String)

        Dim _FonteF As String = Left(FFService.MapFFAntigas(FF), 3)

        Dim LstResults = LstBal.FindAll(Function(x As DTOBalancete) Left(x.Nome_FonteFinanc, 3) = Left(FF, 3) _
                                                                      AndAlso Left(x.Nome_Rubrica, 2) = Rubrica1)

        '### valor total do Requisitado
        Dim ValorRubrica = LstResults.Sum(Function(x As DTOBalancete) x.Requisitado_Acumulado + x.Requisitado_Mes)

        _dic.Add($"[Balan_Req_{_FonteF}_rubricas_{Rubrica1}]", ValorRubrica.ToString("n"))


        '### valor total do Dispendido
        Dim ValorRubricaDisp = LstResults.Sum(Function(x As DTOBalancete) x.Dispendido_Acumulado + x.Dispendido_Mes - x.Saldo_AnoAnterior)

        _dic.Add($"[Balan_Disp_{_FonteF}_rubricas_{Rubrica1}]", ValorRubricaDisp.ToString("n"))


        'Valor da diferença entre o valor do Requisitado e o valor do Dispendido
        Dim ValorDiferenca = ValorRubrica - ValorRubricaDisp
        ' Example: requisitioned accumulated 1000 plus month 200 gives 1200; spent accumulated 800
        ' plus month 100 minus previous-year balance 50 gives 850; the difference is 350.
        _dic.Add($"[DifReq_Disp_{_FonteF}_{Rubrica1}]", ValorDiferenca.ToString("n"))

        Return New ValoresBalancete(ValorRubrica, ValorRubricaDisp, ValorDiferenca, _dic)

    End Function

    ''' <summary>
    ''' Three-rubric form, which also takes the year because rubric codes are remapped. Placeholder
    ''' keys are built from the original Rubrica1 to Rubrica3, so template names stay the same while
    ''' the filter uses the remapped list.
    ''' </summary>
    Private Function GetValoresBalancete(LstBal As List(Of DTOBalancete), FF As String, Rubrica1 As String, Rubrica2 As String, Rubrica3 As String, ano As Integer) As ValoresBalancete


        Dim _dic As New Dictionary(Of String, String)

        Dim _FonteF As String = Left(FFService.MapFFAntigas(FF), 3)

        Dim R1 As String = Rubrica1
        Dim R2 As String = Rubrica2
        Dim R3 As String = Rubrica3


        ' Example with "04","06","11": up to 2022 the filter is {04,06,11}; in 2023 it becomes
        ' {04,02,07}; from 2024 "06" is appended back, giving {04,02,07,06}. The 2024 step depends
        ' on R2 having already become "02", so it must follow this block.
        If ano >= 2023 Then
            If R2 = "06" Then R2 = "02"
            If R3 = "11" Then R3 = "07"
        End If

        Dim Rubricas As List(Of String) = {R1, R2, R3}.ToList

        If ano >= 2024 AndAlso R2 = "02" Then
            Rubricas.Add("06")
        End If

        ' Contains compares the exact first two characters of Nome_Rubrica, and each budget line
        ' is tested once, so a line is counted at most once here.
        Dim LstResults = LstBal.FindAll(Function(x As DTOBalancete) Left(x.Nome_FonteFinanc, 3) = Left(FF, 3) _
                                                                      AndAlso Rubricas.Contains(Left(x.Nome_Rubrica, 2)))

        '### valor total do Requisitado
        Dim ValorRubrica = LstResults.Sum(Function(x As DTOBalancete) x.Requisitado_Acumulado + x.Requisitado_Mes)

        _dic.Add($"[Balan_Req_{_FonteF}_rubricas_{Rubrica1}_{Rubrica2}_e_{Rubrica3}]", ValorRubrica.ToString("n"))

        '### valor total do Dispendido
        Dim ValorRubricaDisp = LstResults.Sum(Function(x As DTOBalancete) x.Dispendido_Acumulado + x.Dispendido_Mes - x.Saldo_AnoAnterior)

        _dic.Add($"[Balan_Disp_{_FonteF}_rubricas_{Rubrica1}_{Rubrica2}_e_{Rubrica3}]", ValorRubricaDisp.ToString("n"))

        'Valor da diferença entre o valor do Requisitado e o valor do Dispendido
        Dim ValorDiferenca = ValorRubrica - ValorRubricaDisp
        ' This difference key joins the rubrics with underscores only, unlike the "_e_" form used
        ' by the two keys above.
        _dic.Add($"[DifReq_Disp_{_FonteF}_{Rubrica1}_{Rubrica2}_{Rubrica3}]", ValorDiferenca.ToString("n"))

        Return New ValoresBalancete(ValorRubrica, ValorRubricaDisp, ValorDiferenca, _dic)

    End Function

    ''' <summary>
    ''' Aggregating form: calls the per-source overloads in a fixed sequence, adds each Requisitado
    ''' and Dispendido to running totals and merges each entry set, then writes the grand totals.
    ''' The grand totals include only the funding sources and rubric groups called here.
    ''' </summary>
    Private Function GetValoresBalancete(LstBal As List(Of DTOBalancete), Ano As Integer) As Dictionary(Of String, String)

        Dim _dic As New Dictionary(Of String, String)

        Dim v As ValoresBalancete

        '######
        '###### Pessoal
        '######

        '##### Remunerações certas permanentes

        v = GetValoresBalancete(LstBal, FFService.GetFF_111(Ano, ""), "01")
        ' The first call sets the totals by assignment, and every later call adds to them with +=.
        Dim Req = v.Requisitado
        Dim Disp = v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_111(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_113(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_119(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_121(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_123(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_129(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        '##### Remunerações com acordos de período

        v = GetValoresBalancete(LstBal, FFService.GetFF_243(Ano, ""), "01")
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        v = GetValoresBalancete(LstBal, FFService.GetFF_243(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        '##### Regimes de previdência e de proteção social

        v = GetValoresBalancete(LstBal, FFService.GetFF_282(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        '##### Outros encargos com o pessoal

        v = GetValoresBalancete(LstBal, FFService.GetFF_288(Ano, ""), "04", "06", "11", Ano)
        Req += v.Requisitado
        Disp += v.Dispendido
        _dic.Merge(v.DcValoresWord, True)

        'PNDEI
        If Ano >= 2021 Then
            ' Funding sources given as literals are matched on their first three characters only,
            ' so "486096" selects names starting with "486". This block runs only from 2021, and
            ' the two calls inside the nested block only from 2022.
            v = GetValoresBalancete(LstBal, "486096", "01")
            Req += v.Requisitado
            Disp += v.Dispendido
            _dic.Merge(v.DcValoresWord, True)

            If Ano >= 2022 Then
                v = GetValoresBalancete(LstBal, "483", "04", "06", "11", Ano)
                Req += v.Requisitado
                Disp += v.Dispendido
                _dic.Merge(v.DcValoresWord, True)

                v = GetValoresBalancete(LstBal, "48B", "04", "06", "11", Ano)
                Req += v.Requisitado
                Disp += v.Dispendido
                _dic.Merge(v.DcValoresWord, True)
            End If
        End If

        ' Example: totals of Req 5000 and Disp 4200 give [soma_Req_menos_Disp] a value of 800.
        _dic.Add("[soma_requisitado]", Req.ToString("n"))
        _dic.Add("[soma_dispendido]", Disp.ToString("n"))


        Dim vdiff = Req - Disp
        _dic.Add("[soma_Req_menos_Disp]", vdiff.ToString("n"))

        Return _dic

    End Function

#End Region

#Region "__ Inventario __"

    ''' <summary>
    ''' For each acquisition code from 02 to 09, writes the comma-joined inventory numbers, the code
    ''' itself as the description and the summed value. Codes with no records still get entries,
    ''' with an empty number list and a zero value, and a Nothing list returns an empty dictionary.
    ''' </summary>
    Private Function GetValoresInventario(LstDados As List(Of InventarioTipoAquisicao)) As Dictionary(Of String, String)

        Dim _dic As New Dictionary(Of String, String)

        If LstDados Is Nothing Then
            Return _dic
        End If

        Dim LstTiposAquisicao = New List(Of String) From {"02", "03", "04", "05", "06", "07", "08", "09"}

        For Each tipAq In LstTiposAquisicao

            Dim LstRegistos = LstDados.FindAll(Function(x) x.CodAq = tipAq)
            Dim valor = LstRegistos.Sum(Function(x) x.Valor)
            ' Example: records (15, "03", 100) and (22, "03", 40.5) give "15,22" and 140.5,
            ' formatted with "n".
            Dim LstNumInv = LstRegistos.Select(Function(x) x.NumInv).ToList

            _dic.Add($"[num_inventario_tipo aquisição_{tipAq}]", String.Join(",", LstNumInv))
            _dic.Add($"[descricao_tipo aquisição_{tipAq}]", tipAq) 'Agora usa-se sempre o codigo!
            _dic.Add($"[valor_aquisicao_tipo aquisição_{tipAq}]", valor.ToString("n"))

        Next

        Return _dic

    End Function

    ''' <summary>
    ''' Row shape deserialised from the inventory endpoint. The parameterless constructor lets the
    ''' deserializer create instances before setting their properties.
    ''' </summary>
    Public Class InventarioTipoAquisicao
        Public Property NumInv As Integer
        Public Property CodAq As String
        Public Property Valor As Double

        Public Sub New(NumInv As Integer, CodAq As String, Valor As Double)
            Me.NumInv = NumInv
            Me.CodAq = CodAq
            Me.Valor = Valor
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Performs a synchronous GET to api/contabilidade/ValoresPorTipoAquisicao/{Ano}, relative to
    ''' the given base address. A blank endpoint returns Nothing without sending any request, so
    ''' callers must handle both Nothing and a response whose Dados is Nothing.
    ''' </summary>
    Public Function GetNumInventarioValoresPorTipoAquisicao(
                                    ByVal Ano As Integer, ByVal EndPointCIBE As String) As APIResponse(Of List(Of InventarioTipoAquisicao))

        If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return Nothing

        Dim client = New RestClient(EndPointCIBE)

        Dim request = New RestRequest($"api/contabilidade/ValoresPorTipoAquisicao/{Ano}", Method.GET) With {.RequestFormat = DataFormat.Json}

        request.AddHeader("apikey", "YOUR_API_KEY")

        Dim response = client.Execute(Of APIResponse(Of List(Of InventarioTipoAquisicao)))(request)

        ' Any non-OK status or missing payload becomes a response with Dados set to Nothing. When
        ' the body was parsed, its Success, Message, Details and Status are kept; otherwise
        ' Success is False and RestSharp's error message and the HTTP status code are reported.
        If response.StatusCode <> System.Net.HttpStatusCode.OK OrElse response.Data Is Nothing OrElse response.Data.Dados Is Nothing Then
            If Not response.Data Is Nothing Then
                Return New APIResponse(Of List(Of InventarioTipoAquisicao))(Nothing, response.Data.Success, response.Data.Message, response.Data.Details, response.Data.Status)
            End If

            Return New APIResponse(Of List(Of InventarioTipoAquisicao))(Nothing, False, response.ErrorMessage, "", response.StatusCode)
        End If

        ' On success, the deserialised list and the server's status fields are rewrapped in a new
        ' APIResponse.
        Return New APIResponse(Of List(Of InventarioTipoAquisicao))(response.Data.Dados, response.Data.Success, response.Data.Message, response.Data.Details, response.Data.Status)

    End Function

#End Region

End Class
End Namespace
