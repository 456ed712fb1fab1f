' Builds the rows of a balance sheet map for one school and economic year, with a current value
' and a previous-period value per row. Each row comes from the fixed `DescricaoLinha` catalogue. A
' row's values are taken from trial balance (`balancete`) lines whose account code starts with one
' of the account prefixes linked to that row's B code. A sign rule based on the B number decides
' whether a row sums credit minus debit or debit minus credit. `GetMapaBalanco` returns nothing
' before 2018, handles 2018 itself, and sends 2019 onward to `GetMapaBalanco2019`. Both builders
' end with `CalculaTotais`, which overwrites the subtotal and total rows in place from the rows
' already filled.
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
''' <summary>
''' The nested `DescricaoLinha` and `TipoLinha` describe the row layout, and `Dados` carries each
''' computed row back to the caller.
''' </summary>
Public Class SNCMapaBalanco
    ''' <summary>
    ''' Valida qual versao do Mapa Balanco deve executar (Antes ou depois de 2018)
    ''' </summary>
    Public Function GetMapaBalanco(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of Dados)

        Dim Lst As New List(Of Dados)

        ' Years up to 2017 get an empty list and 2019 onward is delegated, so the Else branch
        ' below only ever runs for 2018.
        If AnoEconomico <= 2017 Then
            Return Lst

        ElseIf AnoEconomico >= 2019 Then
            Return GetMapaBalanco2019(IdEscola, AnoEconomico, DataInicio, DataFim)

        Else
            ' The services are created per call and hold no state shared with the other methods
            ' shown here.
            Dim MapaBalanceteService = New MapaBalanceteService
            Dim AnoEconomicoConfService = New AnoEconomicoConfService
            Dim AnoEconomicoConfId = AnoEconomicoConfService.GetPKAnoEconomico(IdEscola, AnoEconomico)
            ' The balancete key is looked up with the period value 14 for the configured year. The
            ' balance lines for that key are then loaded into `ListaSaldos`.
            Dim BalanceteId = MapaBalanceteService.GetPKBalancete(IdEscola, AnoEconomicoConfId, 14)
            Dim ListaSaldos = MapaBalanceteService.GetBalancetePOC(BalanceteId, AnoEconomico, True)

            ' Before 2019 this yields `ListaInicial` only, so the three rows from `NovosEm2019`
            ' never appear in the 2018 map.
            Dim ListaDescricao = SNCMapaBalanco.DescricaoLinha.Lista(AnoEconomico)

            Dim ContasService = New ContasServiceNew
            ' Maps each B code to a list of account code prefixes for that year; a B code missing
            ' from the map leaves its row at zero.
            Dim DicCodigoB_Contas = ContasService.GetDicCodigoB_Contas(AnoEconomico)
            Dim DicCodigoB_ContasPrevAnterior = New Dictionary(Of String, List(Of String))

            'Ajusta caso seja de 2018
            ' Ler de 2017 | 2017 | 13
            Dim ListaSaldosPrevAnterior = New List(Of DALDTOs.DTOBalancetePOC)
            ' For 2018 the previous-period column is read from the 2017 configuration with period
            ' value 13, using the 2017 B code mapping.
            If AnoEconomico = 2018 Then
                Dim AnoEconomicoConfIdPrevAnterior = AnoEconomicoConfService.GetPKAnoEconomico(IdEscola, 2017)
                Dim BalanceteIdPrevAnterior = MapaBalanceteService.GetPKBalancete(IdEscola, AnoEconomicoConfIdPrevAnterior, 13)
                ' When no previous balancete is found, the empty list and empty dictionary created
                ' above stay in place, so every previous value remains 0.
                If BalanceteIdPrevAnterior > 0 Then
                    ListaSaldosPrevAnterior = MapaBalanceteService.GetBalancetePOC(BalanceteIdPrevAnterior, 2017, True)
                    DicCodigoB_ContasPrevAnterior = ContasService.GetDicCodigoB_Contas(2017)
                End If
            End If


            ' Built once before the loop and reused for every row.
            Dim DicLinhaNotas = GetDicLinhaNotas()

            For Each D As DescricaoLinha In ListaDescricao
                ' Both values start at 0, so header, total and unmapped rows enter `Dados` as zero
                ' until `CalculaTotais` fills the totals.
                Dim Vlr As Double = 0
                Dim VlrP As Double = 0
                Dim DescricaoParsed As String = D.Descricao   'Colocar os Tabs

                Dim TemSaldo As Boolean = False
                Dim CodigoB As String = D.CodigoB
                ' `TemSaldo` selects the sign convention: B numbers from 24 up are summed as
                ' credit minus debit, and lower numbers as debit minus credit. An empty or
                ' non-numeric code keeps the debit-minus-credit default.
                If CodigoB <> "" Then
                    Dim CodigoB_Str = CodigoB.Replace("B", "")
                    ' For example, "B37" becomes "37", which is 24 or more, so it is credit minus
                    ' debit. "B03" becomes 3, so it is debit minus credit. `Replace` removes every
                    ' "B" in the string, not only the leading one.
                    If IsNumeric(CodigoB_Str) AndAlso CInt(CodigoB_Str) >= 24 Then TemSaldo = True  'Valor Positivo
                End If

                'caso tenha saldo na conta de balanco e o codigo B encontrado no DicContas
                If D.CodigoB <> "" And DicCodigoB_Contas.ContainsKey(D.CodigoB) Then
                    ' Each balance line is matched by prefix. Prefix "43" picks up accounts "431"
                    ' and "4321". A balance line matching several prefixes is still counted once,
                    ' because `FindAll` tests each line a single time with `Exists`.
                    Dim Contas = DicCodigoB_Contas(D.CodigoB)

                    'procura saldos nas contas para o codigo B em questao
                    Dim ListaSaldosCodigoB = ListaSaldos.FindAll(Function(x) Contas.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))

                    ' A line with debit 1,000 and credit 250 gives 750 under debit minus credit
                    ' and -750 under credit minus debit.
                    If TemSaldo Then 'Valor Positivo
                        Vlr = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                    Else 'Valores Negativos
                        Vlr = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
                    End If

                    If AnoEconomico > 2018 Then
                        If TemSaldo Then 'valor positivo
                            VlrP = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoAnteriorCredito - x._SaldoAnteriorDebito), 2)
                        Else
                            VlrP = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoAnteriorDebito - x._SaldoAnteriorCredito), 2)
                        End If

                    End If

                End If

                'Le valor Periodo Anterior - para 2018
                If AnoEconomico = 2018 Then
                    ' The 2017 lines are matched with the 2017 mapping, so a B code whose prefixes
                    ' changed between years is still read with the prefixes of its own year.
                    If D.CodigoB <> "" And DicCodigoB_ContasPrevAnterior.ContainsKey(D.CodigoB) Then
                        Dim Contas = DicCodigoB_ContasPrevAnterior(D.CodigoB)

                        'procura saldos nas contas para o codigo B em questao
                        Dim ListaSaldosCodigoB = ListaSaldosPrevAnterior.FindAll(Function(x) Contas.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))

                        ' The same sign rule as the current value applies, using the 2017 row's
                        ' own current-period balances.
                        If TemSaldo Then 'Valor Positivo
                            VlrP = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                        Else  'Valores Negativos
                            VlrP = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
                        End If

                    End If
                End If

                ' A fresh default format per row, so changing one row's flags does not affect the
                ' others.
                Dim Formatacao = FormatacaoTexto.GetDefault

                ' Section header rows and the `CaixaDepositos` line are shown bold.
                If D.Codigo.IsIn(DescricaoLinha.AtivoNaoCorrente.Codigo, DescricaoLinha.AtivoCorrente.Codigo, DescricaoLinha.CaixaDepositos.Codigo, DescricaoLinha.PassivoNaoCorrente.Codigo, DescricaoLinha.PassivoCorrente.Codigo) Then
                    Formatacao.Negrito = True
                ElseIf D.Codigo.IsIn(DescricaoLinha.TotalPatrimonioLiquido.Codigo, DescricaoLinha.TotalPassivo.Codigo, DescricaoLinha.TotalPatriLiquPassivo.Codigo, DescricaoLinha.TotalAtivo.Codigo) Then
                    ' Total rows are bold and right-aligned; their values are written later by
                    ' `CalculaTotais`.
                    Formatacao.Negrito = True
                    Formatacao.AlinhadoDireita = True
                ElseIf D.Codigo.IsIn(DescricaoLinha.Ativo.Codigo, DescricaoLinha.PatrimonioLiquido.Codigo, DescricaoLinha.Passivo.Codigo) Then

                    ' The top-level headings ATIVO, PATRIMÓNIO LÍQUIDO and PASSIVO get a tab
                    ' setting of 8 instead of bold.
                    DescricaoParsed = FormatacaoTexto.SetTabs(DescricaoParsed, 8)
                End If

                ' Rows with `ComValores` False (headings) show blank text while still carrying
                ' numeric 0. Others use the "n" format of the current culture, e.g. 1234.5 becomes
                ' "1,234.50" in an English culture.
                Dim ValorStr = If(D.ComValores, Vlr.ToString("n"), "")
                Dim ValorPStr = If(D.ComValores, VlrP.ToString("n"), "")

                ' Only the four line codes registered in `GetDicLinhaNotas` get a note; "" is
                ' supplied as the value for all others.
                Dim Nota = DicLinhaNotas.Try(D.Codigo, "")
                ' The current value goes into `ValorN` and the previous value into `ValorN1`; the
                ' row keeps its line code as `CodigoLinha` for the total lookups.
                Dim DadosLinha = New Dados(D.Codigo, D.Tipo, DescricaoParsed, Nota, Vlr, VlrP, ValorStr, ValorPStr, D.CodigoB, Formatacao)
                Lst.Add(DadosLinha)
            Next

            ' Must run after every row is in the list, because totals are found and summed by code
            ' and type among the finished rows.
            CalculaTotais(Lst)

            Return Lst
        End If

    End Function

    ''' <summary>
    ''' Builds the map for 2019 onward, always reading the previous year for the second column. Its
    ''' balancete lookup changes from 2021 and again from 2022.
    ''' </summary>
    Public Function GetMapaBalanco2019(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of Dados)

        Dim Lst As New List(Of Dados)

        ' This guard mirrors the dispatcher; a direct call with 2018 would still build a map,
        ' using the 2017 balancete with period value 14.
        If AnoEconomico <= 2017 Then
            Return Lst
        Else
            Dim MapaBalanceteService = New MapaBalanceteService
            Dim AnoEconomicoConfService = New AnoEconomicoConfService
            Dim AnoEconomicoConfId = AnoEconomicoConfService.GetPKAnoEconomico(IdEscola, AnoEconomico)

            Dim BalanceteId As Integer = 0
            ' From 2021 the current balancete is selected by the value returned from
            ' `DaMes14ParaBalancete` together with the requested start and end dates. Earlier
            ' years use the fixed period value 14.
            If AnoEconomico >= 2021 Then
                BalanceteId = MapaBalanceteService.GetPKBalancete(IdEscola, AnoEconomicoConfId, DTOContaGerenciaDados.DaMes14ParaBalancete(DataInicio), DataInicio, DataFim)
            Else
                BalanceteId = MapaBalanceteService.GetPKBalancete(IdEscola, AnoEconomicoConfId, 14)
            End If


            ' `BalanceteId` may be 0 when nothing was found; whatever `GetBalancetePOC` returns
            ' for it is used as is.
            Dim ListaSaldos = MapaBalanceteService.GetBalancetePOC(BalanceteId, AnoEconomico, True)

            Dim ListaDescricao = SNCMapaBalanco.DescricaoLinha.Lista(AnoEconomico)

            Dim ContasService = New ContasServiceNew
            Dim DicCodigoB_Contas = ContasService.GetDicCodigoB_Contas(AnoEconomico)
            ' Stays empty unless a previous balancete is found below, which keeps every `VlrP` at
            ' 0.
            Dim DicCodigoB_ContasPrevAnterior = New Dictionary(Of String, List(Of String))

            'Ano Anterior
            Dim ListaSaldosPrevAnterior = New List(Of DALDTOs.DTOBalancetePOC)

            ' The previous year is always `AnoEconomico - 1`, e.g. 2019 reads 2018.
            Dim AnoEconomicoConfIdPrevAnterior = AnoEconomicoConfService.GetPKAnoEconomico(IdEscola, AnoEconomico - 1)
            Dim BalanceteIdPrevAnterior As Integer = 0

            ' From 2022 the previous balancete is chosen through the December management period of
            ' the previous year, with that period's start date converted and its end date passed.
            If AnoEconomico >= 2022 Then

                'data ultimo dia, dezembro
                Dim ContaGerenciaService = New ContaGerenciaService
                ' `PeriodoDezembro` is used without a null check, so this lookup must return a
                ' period for the previous year.
                Dim PeriodoDezembro = ContaGerenciaService.GetPeriodoGerenciaDataDezembro(IdEscola, AnoEconomico - 1)
                BalanceteIdPrevAnterior = MapaBalanceteService.GetPKBalancete(IdEscola, AnoEconomicoConfIdPrevAnterior, DTOContaGerenciaDados.DaMes14ParaBalancete(PeriodoDezembro.DataInicio), PeriodoDezembro.DataFim)

            Else
                ' Ler do ano anterior | 14
                BalanceteIdPrevAnterior = MapaBalanceteService.GetPKBalancete(IdEscola, AnoEconomicoConfIdPrevAnterior, 14)
            End If

            ' The previous-year balances and the previous-year B code mapping are loaded together,
            ' so they always refer to the same year.
            If BalanceteIdPrevAnterior > 0 Then
                ListaSaldosPrevAnterior = MapaBalanceteService.GetBalancetePOC(BalanceteIdPrevAnterior, AnoEconomico - 1, True)
                DicCodigoB_ContasPrevAnterior = ContasService.GetDicCodigoB_Contas(AnoEconomico - 1)
            End If


            ' Built once before the loop and reused for every row.
            Dim DicLinhaNotas = GetDicLinhaNotas()

            For Each D As DescricaoLinha In ListaDescricao
                Dim Vlr As Double = 0
                Dim VlrP As Double = 0
                Dim DescricaoParsed As String = D.Descricao   'Colocar os Tabs

                Dim TemSaldo As Boolean = False
                Dim CodigoB As String = D.CodigoB
                If CodigoB <> "" Then
                    Dim CodigoB_Str = CodigoB.Replace("B", "")
                    ' From 2019 the catalogue includes B54 and B56, which are asset rows numbered
                    ' above 24. They are excluded from the credit rule so they sum as debit minus
                    ' credit. B55 is a liability row and keeps credit minus debit.
                    If IsNumeric(CodigoB_Str) AndAlso CInt(CodigoB_Str) >= 24 AndAlso CodigoB <> "B54" AndAlso CodigoB <> "B56" Then TemSaldo = True  'Valor Positivo
                End If


                'Le valor Periodo Atual
                If D.CodigoB <> "" Then
                    ' Current and previous values are looked up independently, so a B code present
                    ' in only one year's mapping still fills that column and leaves the other at
                    ' 0.
                    If DicCodigoB_Contas.ContainsKey(D.CodigoB) Then
                        Dim Contas = DicCodigoB_Contas(D.CodigoB)

                        'procura saldos nas contas para o codigo B em questao
                        Dim ListaSaldosCodigoB = ListaSaldos.FindAll(Function(x) Contas.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))

                        If TemSaldo Then   'Valor Positivo
                            Vlr = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                        Else               'Valores Negativos
                            Vlr = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
                        End If
                    End If


                    'Le valor Periodo Anterior
                    If DicCodigoB_ContasPrevAnterior.ContainsKey(D.CodigoB) Then
                        ' Unlike the 2018 path, the previous value here is taken from the previous
                        ' balancete's current-period credit and debit, not from its prior-balance
                        ' fields.
                        Dim Contas = DicCodigoB_ContasPrevAnterior(D.CodigoB)

                        'procura saldos nas contas para o codigo B em questao
                        Dim ListaSaldosCodigoB = ListaSaldosPrevAnterior.FindAll(Function(x) Contas.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))

                        If TemSaldo Then    'Valor Positivo
                            VlrP = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                        Else                'Valores Negativos
                            VlrP = UtilService.Arredonda(ListaSaldosCodigoB.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
                        End If

                    End If
                End If

                ' Formatting, tabs and value strings follow the same rules as the 2018 builder.
                Dim Formatacao = FormatacaoTexto.GetDefault

                If D.Codigo.IsIn(DescricaoLinha.AtivoNaoCorrente.Codigo, DescricaoLinha.AtivoCorrente.Codigo, DescricaoLinha.CaixaDepositos.Codigo, DescricaoLinha.PassivoNaoCorrente.Codigo, DescricaoLinha.PassivoCorrente.Codigo) Then
                    Formatacao.Negrito = True
                ElseIf D.Codigo.IsIn(DescricaoLinha.TotalPatrimonioLiquido.Codigo, DescricaoLinha.TotalPassivo.Codigo, DescricaoLinha.TotalPatriLiquPassivo.Codigo, DescricaoLinha.TotalAtivo.Codigo) Then
                    Formatacao.Negrito = True
                    Formatacao.AlinhadoDireita = True
                ElseIf D.Codigo.IsIn(DescricaoLinha.Ativo.Codigo, DescricaoLinha.PatrimonioLiquido.Codigo, DescricaoLinha.Passivo.Codigo) Then

                    DescricaoParsed = FormatacaoTexto.SetTabs(DescricaoParsed, 8)
                End If

                ' Blank text for heading rows, otherwise the culture's "n" number format.
                Dim ValorStr = If(D.ComValores, Vlr.ToString("n"), "")
                Dim ValorPStr = If(D.ComValores, VlrP.ToString("n"), "")

                Dim Nota = DicLinhaNotas.Try(D.Codigo, "")
                Dim DadosLinha = New Dados(D.Codigo, D.Tipo, DescricaoParsed, Nota, Vlr, VlrP, ValorStr, ValorPStr, D.CodigoB, Formatacao)
                Lst.Add(DadosLinha)
            Next

            ' Fills subtotal and total rows after the loop, in the order `CalculaTotais` requires.
            CalculaTotais(Lst)

            Return Lst
        End If

    End Function


    ''' <summary>
    ''' Order matters. Every total row except the final one carries one of the types it sums, so it
    ''' is counted in its own sum. This gives the right result only while that row still holds the 0
    ''' from the builder loop; running this twice on the same list would add each total into itself.
    ''' The last step reads the two totals computed just before it.
    ''' </summary>
    Public Sub CalculaTotais(ByRef ListaDados As List(Of Dados))
        'Calcula Total Ativos Nao Correntes
        Dim LstTipos = {TipoLinha.AtivoNaoCorrente}.ToList
        ' The subtotal row has type `Nenhum`, so it never feeds any type-based total. Non-current
        ' rows of 100 and 50 give 150 here.
        CalculaTotalPorListaTipos(SNCMapaBalanco.DescricaoLinha.SemDescricaoTotalAtivosNaoCorrente.Codigo, ListaDados, LstTipos)


        ''Calcula Total Ativo Corrente
        LstTipos = {TipoLinha.AtivoCorrente}.ToList
        ' The `TotalAtivo` row has type `AtivoCorrente` but is still 0 at this point, so it does
        ' not inflate this subtotal.
        CalculaTotalPorListaTipos(SNCMapaBalanco.DescricaoLinha.SemDescricaoTotalAtivoCorrente.Codigo, ListaDados, LstTipos)

        ''Calcula Total do Ativo
        LstTipos = {TipoLinha.AtivoNaoCorrente, TipoLinha.AtivoCorrente}.ToList
        ' Sums all rows of both asset types, including headings, which are 0, and this total row
        ' itself while it is still 0.
        CalculaTotalPorListaTipos(SNCMapaBalanco.DescricaoLinha.TotalAtivo.Codigo, ListaDados, LstTipos)

        ''Calcula Total do Patrimonio Liquido
        LstTipos = {TipoLinha.PartrimonioLiquido}.ToList
        ' Sums equity rows, whose values already carry the credit-minus-debit sign.
        CalculaTotalPorListaTipos(SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido.Codigo, ListaDados, LstTipos)

        ''Calcula Total do Passivo
        LstTipos = {TipoLinha.PassivoCorrente, TipoLinha.PassivoNaoCorrente}.ToList
        ' Covers both liability types; the `TotalPassivo` row itself has type `PassivoCorrente`.
        CalculaTotalPorListaTipos(SNCMapaBalanco.DescricaoLinha.TotalPassivo.Codigo, ListaDados, LstTipos)

        ''Calcula Total do Patrimonio Liquido E Passivo
        Dim LstCodigo = New String() {SNCMapaBalanco.DescricaoLinha.TotalPassivo.Codigo, SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido.Codigo}.ToList
        ' Adds the two totals by line code, so it must follow the two steps that fill them. For
        ' example, equity 300 plus liabilities 700 gives 1,000.
        CalculaTotalPorListaCodigos(SNCMapaBalanco.DescricaoLinha.TotalPatriLiquPassivo.Codigo, ListaDados, LstCodigo)

    End Sub

    ''' <summary>
    ''' Writes into the first row whose code matches; `ListaDados` is only read and its elements are
    ''' changed, so `ByRef` is not needed for the update.
    ''' </summary>
    Public Sub CalculaTotalPorListaTipos(CodigoLinha As String, ByRef ListaDados As List(Of Dados), LstTipos As List(Of TipoLinha))
        ' `Dados` is a class, so `Ln` refers to the row stored in the list and assignments below
        ' update that row directly.
        Dim Ln = ListaDados.Find(Function(x) x.CodigoLinha = CodigoLinha)
        ' A layout without this total row is skipped quietly.
        If Ln Is Nothing Then Exit Sub

        ' Every row whose type is in `LstTipos` is summed, whatever its `ComValores` setting.
        Dim LnTotais = ListaDados.FindAll(Function(x) LstTipos.Contains(x.Tipo))
        ' Both columns are summed separately and passed through `Arredonda` with 2.
        Ln.ValorN = UtilService.Arredonda(LnTotais.Sum(Function(x) x.ValorN), 2)
        Ln.ValorN1 = UtilService.Arredonda(LnTotais.Sum(Function(x) x.ValorN1), 2)
        ' The text columns are rebuilt here because they were formatted from the pre-total zero
        ' values.
        Ln.ValorNStr = Ln.ValorN.ToString("n")
        Ln.ValorN1Str = Ln.ValorN1.ToString("n")
    End Sub

    ''' <summary>
    ''' Same as `CalculaTotalPorListaCodigos` by type, but it selects the rows to add by line code,
    ''' which lets a total combine other totals.
    ''' </summary>
    Public Sub CalculaTotalPorListaCodigos(CodigoLinha As String, ByRef ListaDados As List(Of Dados), LstCodigosLinha As List(Of String))
        Dim Ln = ListaDados.Find(Function(x) x.CodigoLinha = CodigoLinha)
        If Ln Is Nothing Then Exit Sub

        ' Codes are unique among the catalogue entries, so each listed code selects at most one
        ' row.
        Dim LnTotais = ListaDados.FindAll(Function(x) LstCodigosLinha.Contains(x.CodigoLinha))
        Ln.ValorN = UtilService.Arredonda(LnTotais.Sum(Function(x) x.ValorN), 2)
        Ln.ValorN1 = UtilService.Arredonda(LnTotais.Sum(Function(x) x.ValorN1), 2)
        Ln.ValorNStr = Ln.ValorN.ToString("n")
        Ln.ValorN1Str = Ln.ValorN1.ToString("n")
    End Sub

    ''' <summary>
    ''' Returns a new dictionary on each call, keyed by line code. It would throw if two of the
    ''' added codes were equal.
    ''' </summary>
    Public Function GetDicLinhaNotas() As Dictionary(Of String, String)
        Dim Dic = New Dictionary(Of String, String)
        ' The note texts are fixed values shown in the `Notas` column.
        Dic.Add(DescricaoLinha.AtivosFixosTangiveis.Codigo, "5")
        Dic.Add(DescricaoLinha.AtivosIntangiveis.Codigo, "3")
        Dic.Add(DescricaoLinha.Inventarios.Codigo, "10")
        Dic.Add(DescricaoLinha.CaixaDepositos.Codigo, "1.2.e")
        Return Dic
    End Function

    ''' <summary>
    ''' One output row of the map, filled by the builders and, for totals, overwritten by
    ''' `CalculaTotais`.
    ''' </summary>
    Public Class Dados
        Public Property Rubrica As String
        Public Property Notas As String
        ''' <summary>
        ''' Current-period value.
        ''' </summary>
        Public Property ValorN As Double
        ''' <summary>
        ''' Previous-period value.
        ''' </summary>
        Public Property ValorN1 As Double
        ''' <summary>
        ''' Text forms kept beside the numbers; code that changes a value must also rewrite the
        ''' matching text.
        ''' </summary>
        Public Property ValorNStr As String
        Public Property ValorN1Str As String
        Public Property CodigoB As String
        Public Property CodigoLinha As String
        Public Property Formatacao As FormatacaoTexto
        Public Property Tipo As TipoLinha

        Public Sub New(CodigoLinha As String, Tipo As TipoLinha, Rubrica As String, Notas As String, ValorN As Double, ValorN1 As Double, ValorNStr As String, ValorN1Str As String, CodigoB As String, Formatacao As FormatacaoTexto)
            Me.CodigoLinha = CodigoLinha
            Me.Tipo = Tipo
            Me.Rubrica = Rubrica
            Me.Notas = Notas
            Me.ValorN = ValorN
            Me.ValorN1 = ValorN1
            Me.CodigoB = CodigoB
            Me.ValorNStr = ValorNStr
            Me.ValorN1Str = ValorN1Str
            Me.Formatacao = Formatacao
        End Sub
    End Class

    ''' <summary>
    ''' Catalogue of balance sheet rows. Each shared instance holds its order, group type, unique
    ''' code, label, B code and whether values are shown.
    ''' </summary>
    Public Structure DescricaoLinha
        ''' <summary>
        ''' Constructor arguments are order, type, code, label, B code and `ComValores`; an empty B
        ''' code means the row is never read from balances.
        ''' </summary>
        Public Shared Ativo As New DescricaoLinha(1, TipoLinha.Nenhum, "Ativo", "ATIVO", "", False)
        Public Shared AtivoNaoCorrente As New DescricaoLinha(2, TipoLinha.AtivoNaoCorrente, "AtivoNaoCorrente", "Ativo não corrente", "", False)
        Public Shared AtivosFixosTangiveis As New DescricaoLinha(3, TipoLinha.AtivoNaoCorrente, "AtivosFixosTangiveis", "Ativos fixos tangíveis", "B01", True)
        Public Shared PropriedadesInvest As New DescricaoLinha(4, TipoLinha.AtivoNaoCorrente, "PropriedadesInvest", "Propriedades de investimento", "B02", True)
        Public Shared AtivosIntangiveis As New DescricaoLinha(5, TipoLinha.AtivoNaoCorrente, "AtivosIntangiveis", "Ativos intangíveis", "B03", True)
        Public Shared AtivosBiologicosNaoCorrente As New DescricaoLinha(6, TipoLinha.AtivoNaoCorrente, "AtivosBiologicosNaoCorrente", "Ativos biológicos", "B04", True)
        Public Shared ParticipacoesFinanc As New DescricaoLinha(7, TipoLinha.AtivoNaoCorrente, "ParticipacoesFinanc", "Participações financeiras", "B05", True)
        Public Shared DeveEmprestimosBonifAcionistas As New DescricaoLinha(8, TipoLinha.AtivoNaoCorrente, "DeveEmprestimosBonifAcionistas", "Devedores por empréstimos bonificados e subsídios reembolsáveis", "B06", True)
        Public Shared AtivoNaoCorrenteClientesContribuintesUtentes As New DescricaoLinha(9, TipoLinha.AtivoNaoCorrente, "AtivoNaoCorrenteClientesContribuintesUtentes", "Clientes, contribuintes e utentes", "B54", True)
        Public Shared AcionSociosAssociNaoCorrente As New DescricaoLinha(10, TipoLinha.AtivoNaoCorrente, "AcionSociosAssociNaoCorrente", "Acionistas/sócios/associados", "B07", True)
        Public Shared AtivoNaoCorrenteDiferimentos As New DescricaoLinha(11, TipoLinha.AtivoNaoCorrente, "AtivoNaoCorrenteDiferimentos", "Diferimentos", "B08", True)
        Public Shared OutrosAtivosFinanc As New DescricaoLinha(12, TipoLinha.AtivoNaoCorrente, "OutrosAtivosFinanc", "Outros ativos financeiros", "B09", True)
        Public Shared AtivosImpostosDiferidos As New DescricaoLinha(13, TipoLinha.AtivoNaoCorrente, "AtivosImpostosDiferidos", "Ativos por impostos diferidos", "B10", True)
        Public Shared AtivoNaoCorrenteOutrasContasReceber As New DescricaoLinha(14, TipoLinha.AtivoNaoCorrente, "AtivoNaoCorrenteOutrasContasReceber", "Outras contas a receber", "B56", True)
        ''' <summary>
        ''' Unlabelled subtotal row of type `Nenhum`, so it is excluded from every type-based sum.
        ''' </summary>
        Public Shared SemDescricaoTotalAtivosNaoCorrente As New DescricaoLinha(15, TipoLinha.Nenhum, "SemDescricaoTotalAtivosNaoCorrente", "", "", True)

        Public Shared AtivoCorrente As New DescricaoLinha(16, TipoLinha.AtivoCorrente, "AtivoCorrente", "Ativo corrente", "", False)
        Public Shared Inventarios As New DescricaoLinha(17, TipoLinha.AtivoCorrente, "Inventarios", "Inventários", "B11", True)
        Public Shared AtivosBiologicosCorrente As New DescricaoLinha(18, TipoLinha.AtivoCorrente, "AtivosBiologicosCorrente", "Ativos biológicos", "B12", True)
        Public Shared DeveTransfSubNaoReembol As New DescricaoLinha(19, TipoLinha.AtivoCorrente, "DeveTransfSubNaoReembol", "Devedores por transferências e subsídios não reembolsáveis", "B13", True)
        Public Shared DeveEmprestimosBonifSubReembol As New DescricaoLinha(20, TipoLinha.AtivoCorrente, "DeveEmprestimosBonifSubReembol", "Devedores por empréstimos bonificados e subsídios reembolsáveis", "B14", True)
        Public Shared ClientesContribUtentes As New DescricaoLinha(21, TipoLinha.AtivoCorrente, "ClientesContribUtentes", "Clientes, contribuintes e utentes", "B15", True)
        Public Shared EstadoOutrosEntesPublicos As New DescricaoLinha(22, TipoLinha.AtivoCorrente, "EstadoOutrosEntesPublicos", "Estado e outros entes públicos", "B16", True)
        Public Shared AcionSociosAssociCorrente As New DescricaoLinha(23, TipoLinha.AtivoCorrente, "AcionSociosAssociCorrente", "Acionistas/sócios/associados", "B17", True)
        Public Shared OutrasContasReceber As New DescricaoLinha(24, TipoLinha.AtivoCorrente, "OutrasContasReceber", "Outras contas a receber", "B18", True)
        Public Shared DiferimentosCorrente As New DescricaoLinha(25, TipoLinha.AtivoCorrente, "DiferimentosCorrente", "Diferimentos", "B19", True)
        Public Shared AtivosFinancDetidosNegoc As New DescricaoLinha(26, TipoLinha.AtivoCorrente, "AtivosFinancDetidosNegoc", "Ativos financeiros detidos para negociação", "B20", True)
        Public Shared OutrosAtivosFinanceiros As New DescricaoLinha(27, TipoLinha.AtivoCorrente, "OutrosAtivosFinanceiros", "Outros ativos financeiros", "B21", True)
        Public Shared AtivosNaoCorrentesDetidosParaVenda As New DescricaoLinha(28, TipoLinha.AtivoCorrente, "AtivosNaoCorrentesDetidosParaVenda", "Ativos não correntes detidos para venda", "B22", True)

        Public Shared CaixaDepositos As New DescricaoLinha(29, TipoLinha.AtivoCorrente, "CaixaDepositos", "Caixa e depósitos", "B23", True)
        Public Shared SemDescricaoTotalAtivoCorrente As New DescricaoLinha(30, TipoLinha.Nenhum, "SemDescricaoTotalAtivoCorrente", "", "", True)

        ''' <summary>
        ''' Typed as current asset, which places it inside the sets summed for the current asset
        ''' subtotal and for itself.
        ''' </summary>
        Public Shared TotalAtivo As New DescricaoLinha(31, TipoLinha.AtivoCorrente, "TotalAtivo", "Total do ativo", "", True)

        Public Shared PatrimonioLiquido As New DescricaoLinha(32, TipoLinha.PartrimonioLiquido, "PatrimonioLiquido", "PATRIMÓNIO LÍQUIDO", "", False)
        Public Shared PatriCapital As New DescricaoLinha(33, TipoLinha.PartrimonioLiquido, "PatriCapital", "Património/Capital", "B24", True)
        Public Shared AcoesQuotasProp As New DescricaoLinha(34, TipoLinha.PartrimonioLiquido, "AcoesQuotasProp", "Ações (quotas) próprias", "B25", True)
        Public Shared OutrosInstrumentosCapitalProp As New DescricaoLinha(35, TipoLinha.PartrimonioLiquido, "OutrosInstrumentosCapitalProp", "Outros instrumentos de capital próprio", "B26", True)
        Public Shared PremiosEmissao As New DescricaoLinha(36, TipoLinha.PartrimonioLiquido, "PremiosEmissao", "Prémios de emissão", "B27", True)
        Public Shared Reservas As New DescricaoLinha(37, TipoLinha.PartrimonioLiquido, "Reservas", "Reservas", "B28", True)
        Public Shared ResultadosTransitados As New DescricaoLinha(38, TipoLinha.PartrimonioLiquido, "ResultadosTransitados", "Resultados transitados", "B29", True)
        Public Shared AjustamentosAtivosFinanc As New DescricaoLinha(39, TipoLinha.PartrimonioLiquido, "AjustamentosAtivosFinanc", "Ajustamentos em ativos financeiros", "B30", True)
        Public Shared ExcedentesRevalorizacao As New DescricaoLinha(40, TipoLinha.PartrimonioLiquido, "ExcedentesRevalorizacao", "Excedentes de revalorização", "B31", True)
        Public Shared OutrasVarPatriLiquido As New DescricaoLinha(41, TipoLinha.PartrimonioLiquido, "OutrasVarPatriLiquido", "Outras variações no património líquido", "B32", True)
        Public Shared ResultadoLiquidoPeriodo As New DescricaoLinha(42, TipoLinha.PartrimonioLiquido, "ResultadoLiquidoPeriodo", "Resultado líquido do período", "B33", True)
        Public Shared DividendosAntec As New DescricaoLinha(43, TipoLinha.PartrimonioLiquido, "DividendosAntec", "Dividendos antecipados", "B34", True)
        Public Shared InteressesNaoControlam As New DescricaoLinha(44, TipoLinha.PartrimonioLiquido, "InteressesNaoControlam", "Interesses que não controlam", "B35", True)

        Public Shared TotalPatrimonioLiquido As New DescricaoLinha(45, TipoLinha.PartrimonioLiquido, "TotalPatrimonioLiquido", "Total do Património Líquido", "", True)

        Public Shared Passivo As New DescricaoLinha(46, TipoLinha.Nenhum, "Passivo", "PASSIVO", "", False)
        Public Shared PassivoNaoCorrente As New DescricaoLinha(47, TipoLinha.PassivoNaoCorrente, "PassivoNaoCorrente", "Passivo não corrente", "", False)
        Public Shared Provisoes As New DescricaoLinha(48, TipoLinha.PassivoNaoCorrente, "Provisoes", "Provisões", "B36", True)
        Public Shared FinancObtidos As New DescricaoLinha(49, TipoLinha.PassivoNaoCorrente, "FinancObtidos", "Financiamentos obtidos", "B37", True)
        Public Shared FornecedoresInvestNaoCorr As New DescricaoLinha(50, TipoLinha.PassivoNaoCorrente, "FornecedoresInvestNaoCorr", "Fornecedores de investimentos", "B38", True)
        Public Shared PassivoNaoCorrenteFornecedores As New DescricaoLinha(51, TipoLinha.PassivoNaoCorrente, "PassivoNaoCorrenteFornecedores", "Fornecedores", "B55", True)
        Public Shared ResponsBeneficiosPosEmprego As New DescricaoLinha(52, TipoLinha.PassivoNaoCorrente, "ResponsBeneficiosPosEmprego", "Responsabilidades por benefícios pós-emprego", "B39", True)
        Public Shared PassivoNaoCorrenteDiferimentos As New DescricaoLinha(53, TipoLinha.PassivoNaoCorrente, "PassivoNaoCorrenteDiferimentos", "Diferimentos", "B40", True)
        Public Shared PassivosImpostosDiferidos As New DescricaoLinha(54, TipoLinha.PassivoNaoCorrente, "PassivosImpostosDiferidos", "Passivos por impostos diferidos", "B41", True)
        Public Shared OutrasContasPagarNaoCorr As New DescricaoLinha(55, TipoLinha.PassivoNaoCorrente, "OutrasContasPagarNaoCorr", "Outras contas a pagar", "B42", True)
        Public Shared PassivoCorrente As New DescricaoLinha(56, TipoLinha.PassivoCorrente, "PassivoCorrente", "Passivo corrente", "", False)
        Public Shared CredoresTransfSubsNaoReembol As New DescricaoLinha(57, TipoLinha.PassivoCorrente, "CredoresTransfSubsNaoReembol", "Credores por transferências e subsídios não reembolsáveis concedidos", "B43", True)
        Public Shared Fornecedores As New DescricaoLinha(58, TipoLinha.PassivoCorrente, "Fornecedores", "Fornecedores", "B44", True)
        Public Shared AdiantClientesContribUtentes As New DescricaoLinha(59, TipoLinha.PassivoCorrente, "AdiantClientesContribUtentes", "Adiantamentos de clientes, contribuintes e utentes", "B45", True)
        Public Shared EstadoOutrosEntesPub As New DescricaoLinha(60, TipoLinha.PassivoCorrente, "EstadoOutrosEntesPub", "Estado e outros entes públicos", "B46", True)
        Public Shared AcionSociosAssociPassivo As New DescricaoLinha(61, TipoLinha.PassivoCorrente, "AcionSociosAssociPassivo", "Acionistas/sócios/associados", "B47", True)
        Public Shared FinanciamentosObtidos As New DescricaoLinha(62, TipoLinha.PassivoCorrente, "FinanciamentosObtidos", "Financiamentos obtidos", "B48", True)
        Public Shared FornecedoresInvestCorr As New DescricaoLinha(63, TipoLinha.PassivoCorrente, "FornecedoresInvestCorr", "Fornecedores de investimentos", "B49", True)
        Public Shared OutrasContasPagarCorr As New DescricaoLinha(64, TipoLinha.PassivoCorrente, "OutrasContasPagarCorr", "Outras contas a pagar", "B50", True)
        Public Shared PassivoCorrenteDiferimentos As New DescricaoLinha(65, TipoLinha.PassivoCorrente, "PassivoCorrenteDiferimentos", "Diferimentos", "B51", True)
        Public Shared PassivosFinancDetidosNegociacao As New DescricaoLinha(66, TipoLinha.PassivoCorrente, "PassivosFinancDetidosNegociacao", "Passivos financeiros detidos para negociação", "B52", True)
        Public Shared OutrosPassivosFinanceiros As New DescricaoLinha(67, TipoLinha.PassivoCorrente, "OutrosPassivosFinanceiros", "Outros passivos financeiros", "B53", True)

        Public Shared TotalPassivo As New DescricaoLinha(68, TipoLinha.PassivoCorrente, "TotalPassivo", "Total do Passivo", "", True)

        ''' <summary>
        ''' The only row of this type, so no type-based total includes it.
        ''' </summary>
        Public Shared TotalPatriLiquPassivo As New DescricaoLinha(69, TipoLinha.TotalPatrimonioLiquidoPassivo, "TotalPatriLiquPassivo", "Total do Património Líquido e Passivo", "", True)


        ''' <summary>
        ''' Listed in ascending `Ordem`. This is why `Lista` can return it unsorted for years before
        ''' 2019.
        ''' </summary>
        Public Shared ReadOnly ListaInicial As DescricaoLinha() = {Ativo, AtivoNaoCorrente, AtivosFixosTangiveis, PropriedadesInvest, AtivosIntangiveis, AtivosBiologicosNaoCorrente, ParticipacoesFinanc,
            DeveEmprestimosBonifAcionistas, AcionSociosAssociNaoCorrente, AtivoNaoCorrenteDiferimentos, OutrosAtivosFinanc, AtivosImpostosDiferidos, SemDescricaoTotalAtivosNaoCorrente,
            AtivoCorrente, Inventarios, AtivosBiologicosCorrente, DeveTransfSubNaoReembol, DeveEmprestimosBonifSubReembol, ClientesContribUtentes,
            EstadoOutrosEntesPublicos, AcionSociosAssociCorrente, OutrasContasReceber, DiferimentosCorrente, AtivosFinancDetidosNegoc,
            OutrosAtivosFinanceiros, AtivosNaoCorrentesDetidosParaVenda, CaixaDepositos, SemDescricaoTotalAtivoCorrente, TotalAtivo, PatrimonioLiquido, PatriCapital,
            AcoesQuotasProp, OutrosInstrumentosCapitalProp, PremiosEmissao, Reservas, ResultadosTransitados, AjustamentosAtivosFinanc,
            ExcedentesRevalorizacao, OutrasVarPatriLiquido, ResultadoLiquidoPeriodo, DividendosAntec, InteressesNaoControlam, TotalPatrimonioLiquido,
            Passivo, PassivoNaoCorrente, Provisoes, FinancObtidos, FornecedoresInvestNaoCorr, ResponsBeneficiosPosEmprego, PassivoNaoCorrenteDiferimentos, PassivosImpostosDiferidos,
            OutrasContasPagarNaoCorr, PassivoCorrente, CredoresTransfSubsNaoReembol, Fornecedores, AdiantClientesContribUtentes, EstadoOutrosEntesPub,
            AcionSociosAssociPassivo, FinanciamentosObtidos, FornecedoresInvestCorr, OutrasContasPagarCorr,
            PassivoCorrenteDiferimentos, PassivosFinancDetidosNegociacao, OutrosPassivosFinanceiros, TotalPassivo, TotalPatriLiquPassivo}

        ''' <summary>
        ''' Rows with orders 9, 14 and 51, added only from 2019 and slotted between existing rows by
        ''' sorting.
        ''' </summary>
        Public Shared ReadOnly NovosEm2019 As DescricaoLinha() = {PassivoNaoCorrenteFornecedores, AtivoNaoCorrenteOutrasContasReceber, AtivoNaoCorrenteClientesContribuintesUtentes}


        Public Property Codigo As String
        Public Property Descricao As String
        Public Property ComValores As Boolean
        Public Property CodigoB As String
        Public Property Tipo As TipoLinha
        Public Property Ordem As Integer

        ''' <summary>
        ''' Private, so rows exist only as the shared instances above.
        ''' </summary>
        Private Sub New(Ordem As Integer, Tipo As TipoLinha, Codigo As String, Descricao As String, CodigoB As String, ComValores As Boolean)
            Me.Tipo = Tipo
            Me.Codigo = Codigo
            Me.Descricao = Descricao
            Me.CodigoB = CodigoB
            Me.ComValores = ComValores
            Me.Ordem = Ordem
        End Sub

        ''' <summary>
        ''' Returns a new list each call, so callers may change it without affecting the shared
        ''' arrays.
        ''' </summary>
        Public Shared Function Lista(AnoEconomico As Integer) As List(Of DescricaoLinha)
            ' `DescricaoLinha` is a structure, so the list holds copies of the shared instances.
            Dim Lst = ListaInicial.ToList

            ' From 2019 the three extra rows are appended and then ordered. For example, order 9
            ' lands between 8 and 10.
            If AnoEconomico >= 2019 Then
                Lst.AddRange(NovosEm2019)
                ' `OrderBy` is a stable sort and all orders are distinct, so the result follows
                ' `Ordem` exactly.
                Lst = Lst.OrderBy(Function(x) x.Ordem).ToList
            End If
            Return Lst

        End Function
    End Structure

    ''' <summary>
    ''' Groups rows for type-based totals in `CalculaTotais`.
    ''' </summary>
    Public Enum TipoLinha
        AtivoNaoCorrente
        AtivoCorrente
        PartrimonioLiquido
        PassivoNaoCorrente
        PassivoCorrente
        TotalPatrimonioLiquidoPassivo
        ''' <summary>
        ''' Used for headings and subtotals that must stay out of every type-based sum.
        ''' </summary>
        Nenhum
    End Enum


End Class
End Namespace
