' Builds the groups of debit and credit entries (DTOLancamentoContaPOC) for one revenue line of a
' folha cofre, and holds the lookup tables that map revenue rubrics and financing sources to
' account codes. For years from 2018 on, ParaReceita hands the work to SNCFolhaCofreService. For
' earlier years it follows the column 6 or the column 5 path, chosen by the Coluna6 flag, and
' returns a list of entry groups. BuildMapaRubricasReceitaContas supplies the credit accounts for
' each rubric and switches to the 2017 builder from 2017 on. The financing-source maps key their
' accounts by codes that FFService returns for the given year. Every table is rebuilt on each
' call, and no state is shared between calls.
Imports ContabilidadeDAL.DAL
Imports Inovar.MIP.DAL.MVC
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Partial Public Class MapeadorLancamentosPoc

    ''' <summary>
    ''' Returns a list of entry groups, where each inner list is one group of debits and credits.
    ''' LDTOReceitasNC may be Nothing: from 2016 on, the column 5 path replaces it with an empty
    ''' list, and its first element supplies the financing source. rubrica needs at least 11
    ''' characters when column 5 runs before 2016, because Substring(0, 11) is taken.
    ''' </summary>
    Public Shared Function ParaReceita(idFolhaCofre As Integer, Coluna6 As Boolean, rubrica As String, valor As Double, dataLancamento As Date, descricao As String, LDTOReceitasNC As List(Of DTOReceitaNaoCobrada)) As List(Of List(Of DTOLancamentoContaPOC))

        ' From 2018 the whole job is delegated, with "121.11" passed as an extra account argument,
        ' so nothing below runs for those years.
        If dataLancamento.Year >= 2018 Then
            Dim ls As New SNCFolhaCofreService
            Dim lr As List(Of List(Of DTOLancamentoContaPOC)) = ls.CreateLancamentosPOCFolhaCofre_Col56_2018(idFolhaCofre, Coluna6, rubrica, valor, dataLancamento, descricao, LDTOReceitasNC, "121.11")
            Return lr
        End If

        Dim LL As New List(Of List(Of DTOLancamentoContaPOC))
        Dim L As New List(Of DTOLancamentoContaPOC)
        Dim contas As New ContasService
        ' The map is built with financing source "0" and the entry year, and it is read only in
        ' the column 5 branch before 2016.
        Dim MapaRubricas As Dictionary(Of String, String()) = BuildMapaRubricasReceitaContas("0", dataLancamento.Year)

        If Coluna6 Then
            Dim origem As OrigemLancamento = OrigemLancamento.FCRECCOL6
            ' Default debit account for column 6 from 2016 on; it is replaced by "111" before
            ' 2016.
            Dim ccontaadebitar As String = "117"


            '----------------------------------------------------------
            ' DESPESA Cobrada
            '
            '----------------------------------------------------------
            If dataLancamento.Year < 2016 Then
                ' Before 2016, column 6 adds an extra group ahead of the main one, debiting
                ' "251.1.17.02.00" and crediting "219.3" for the full value.
                L = New List(Of DTOLancamentoContaPOC)
                L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "251.1.17.02.00", valor, dataLancamento, descricao))
                L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, "219.3", valor, dataLancamento, descricao))
                LL.Add(L)
            End If


            L = New List(Of DTOLancamentoContaPOC)
            If dataLancamento.Year < 2016 Then
                ccontaadebitar = "111"
            End If
            L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, ccontaadebitar, valor, dataLancamento, descricao))
            If dataLancamento.Year < 2016 Then
                L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, "251.1.17.02.00", valor, dataLancamento, descricao))
            Else
                ' The credit account is "251721" in 2016 and "2517211" in 2017. For example, year
                ' 2016 gives a debit to "117" and a credit to "251721", while year 2015 gives a
                ' debit to "111" and a credit to "251.1.17.02.00".
                Dim p As String = "251721"
                If dataLancamento.Year >= 2017 Then
                    p = "2517211"
                End If
                L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, p, valor, dataLancamento, descricao))
            End If
            LL.Add(L)
        Else
            Dim origem As OrigemLancamento = OrigemLancamento.FCRECCOL5
            ' ff stays "0" when no unpaid-revenue records are given. Otherwise the first record's
            ' financing source is used for every lookup below, even when later records carry a
            ' different one.
            Dim ff As String = "0"
            If LDTOReceitasNC IsNot Nothing AndAlso LDTOReceitasNC.Count > 0 Then
                ff = LDTOReceitasNC(0)._FonteFinanciamento
            End If

            If dataLancamento.Year < 2016 Then
                L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, ContaClientes, valor, dataLancamento, descricao))
                Dim CreditosRubrica As String() = MapaRubricas.Try(rubrica.Substring(0, 11), {})
                For Each rub As String In CreditosRubrica
                    Dim valor_rubrica = 0.0
                    If CreditosRubrica.Count = 1 Then
                        valor_rubrica = valor
                    Else
                        If Right(rub, 1) = "9" Then valor_rubrica = valor
                    End If
                    L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, rub, valor_rubrica, dataLancamento, descricao))
                Next

                LL.Add(L)

                'COLUNA 5
                L = New List(Of DTOLancamentoContaPOC)
                ' Second group before 2016: debits each account mapped from the rubric's
                ' classification for column 5, passing Nothing because no single record applies.
                ' Each debit carries the full value and the account's own description, and
                ' ContaClientes is credited once for the value.
                Dim dContasDebito As String() = BuildMapaRubricasReceitaColuna5(dataLancamento.Year, ff, Nothing).Try(rubrica.GetClassifReceitaParaPOC(), {})
                For Each rub As String In dContasDebito
                    L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, rub, valor, dataLancamento, contas.GetDescricaoContaPOCE(rub, dataLancamento.Year)))
                Next
                L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, ContaClientes, valor, dataLancamento, descricao))


                LL.Add(L)
            End If
            ' Fresh group for the final column 5 entries; it is added to the result once the
            ' branch ends, whatever the year.
            L = New List(Of DTOLancamentoContaPOC)


            If dataLancamento.Year < 2016 Then
                'COLUNA 4
                L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "111", valor, dataLancamento, descricao))
                L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, ContaOrcamentoExercicio, valor, dataLancamento, descricao))
            Else

                ' An empty list lets the loops and Exists calls below run without null checks.
                ' With no records, step 1 adds nothing and the additional step adds nothing, and
                ' no account is replaced.
                If LDTOReceitasNC Is Nothing Then LDTOReceitasNC = New List(Of DTOReceitaNaoCobrada)
                'Passo 1 incrementar a 211141. Aqui já não fazemos distinção de rubrica. Esta operação é feita no passo 3.
                For Each reccob As DTOReceitaNaoCobrada In LDTOReceitasNC
                    ' Step 1: for each record, debits every account mapped for the rubric's
                    ' classification under that record with the record's own value. A record that
                    ' maps to two accounts is therefore debited twice.
                    Dim contasCredito As String() = BuildMapaRubricasReceitaColuna5(dataLancamento.Year, ff, reccob).Try(rubrica.GetClassifReceitaParaPOC(), {})

                    For Each rub As String In contasCredito
                        L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, rub, reccob._Valor, dataLancamento, descricao))
                    Next
                Next


                '-------------------------------------
                ' Há parcelas pagas, logo há comparticipação
                '-------------------------------------
                Dim totalParcelasPagas As Double = 0
                ' Sums only the records that have _RegistoASE set and
                ' _FKTipoMovimentoFolhaCofreASE equal to 1. A zero sum sends the flow to the
                ' branch with no paid instalments.
                If LDTOReceitasNC.Count > 0 Then
                    totalParcelasPagas = LDTOReceitasNC.Where(Function(x) x._RegistoASE = True AndAlso x._FKTipoMovimentoFolhaCofreASE = 1).Sum(Function(x) x._Valor)
                End If

                If totalParcelasPagas <> 0 Then
                    '-------------------------------------
                    'Passo  2: incrementa a 26831x conforme a fonte de financiamento.
                    'Que valor não pode ser superior ao total parcelas pagas e não pode ser superior à comparticipação
                    '-------------------------------------
                    Dim pf As String = "268315"
                    ' From 2017, the first three characters of ff are compared with the FFService
                    ' codes for the year to pick the account. Any other source, and every year
                    ' before 2017, keeps "268315".
                    If dataLancamento.Year >= 2017 Then
                        Dim rr As String = Left(ff, 3)
                        If rr = ContabilidadeDAL.DAL.FFService.GetFF_123(dataLancamento.Year, "") Then
                            pf = "268312"
                        ElseIf rr = ContabilidadeDAL.DAL.FFService.GetFF_243(dataLancamento.Year, "") Then
                            pf = "268313"
                        ElseIf rr = ContabilidadeDAL.DAL.FFService.GetFF_129(dataLancamento.Year, "") Then
                            pf = "268315"
                        ElseIf rr = ContabilidadeDAL.DAL.FFService.GetFF_119(dataLancamento.Year, "") Then
                            pf = "268317"
                        Else
                            'FF 121 não se distingue
                        End If
                    End If


                    Dim dcont As String = (New ContasService).GetDescricaoContaPOCE(pf, dataLancamento.Year)

                    ' Rounded to 2 decimals. Example: valor 100 and paid 30 give diferenca 70, so
                    ' the group gets a debit of 100, a credit of 30 to pf and a credit of 70 to
                    ' ContaClientes. If the paid total were 120, diferenca would be -20 and no
                    ' ContaClientes credit would be added.
                    Dim diferenca As Double = UtilService.Arredonda(valor - totalParcelasPagas, 2)

                    '------------------------------------------------------------------
                    'Passo  3: Verifica se alguma parcela está registada na ASE. Debita 12117 ou "121.11"
                    '-------------------------------------------------------------------
                    If LDTOReceitasNC.Exists(Function(x) x._RegistoASE = True AndAlso x._FKTipoMovimentoFolhaCofreASE = 1) Then
                        ' The full valor is debited here; the credit to pf and, when positive, the
                        ' difference are posted against it.
                        L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "12117", valor, dataLancamento, descricao))
                    Else
                        L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "121.11", valor, dataLancamento, descricao))
                    End If

                    ' Credited with the rounded paid total, using pf's own description for the
                    ' year instead of the line's description.
                    L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, pf, UtilService.Arredonda(totalParcelasPagas, 2), dataLancamento, dcont))

                    '-------------------------------------------------------------------------------------------
                    ' Passo 4: Incrementa a 211 com a diferença (caso a diferença seja superior a zero)
                    '-------------------------------------------------------------------------------------------
                    If diferenca > 0 Then
                        L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, ContaClientes, diferenca, dataLancamento, descricao))
                    End If
                Else
                    '-------------------------------------------------------------------------------------------
                    ' Passo 4: Não há parcelas Pagas
                    '-------------------------------------------------------------------------------------------
                    L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, ContaClientes, valor, dataLancamento, descricao))
                    ' Here any record with _RegistoASE counts, whatever its movement type, and
                    ' such a record moves the debit from "111" to "112".
                    If LDTOReceitasNC.Exists(Function(x) x._RegistoASE) Then
                        L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "112", valor, dataLancamento, descricao))
                    Else
                        L.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "111", valor, dataLancamento, descricao))
                    End If

                End If


                Dim l2 As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
                If LDTOReceitasNC.Count > 0 Then
                    ' Fetches the existing entries for the first record's _PKReceitaNaoCobrada in
                    ' the entry year. With no records, l2 stays empty and cpre stays "".
                    l2 = New ReceitaNaoCobradaService().GetLancamentoContaPOC_ReceitasNC(LDTOReceitasNC.FirstOrDefault()._PKReceitaNaoCobrada, dataLancamento.Year)
                End If

                Dim cpre As String = ""
                ' Looks for the first existing account starting with "2" whose entry neither
                ' annuls another entry (non-zero _AnulacaoDePK) nor has been annulled by one, and
                ' keeps only the text before the first "#". Example: "2111#A", annulled by another
                ' entry, is skipped, and "2112#B" gives cpre "2112".
                For Each lanc In l2.Where(Function(x) x._ContaPOC.StartsWith("2"))
                    If lanc._AnulacaoDePK <> 0 Then Continue For

                    Dim pk As Integer = lanc._PKLancamentoConta
                    If l2.Exists(Function(x) x._AnulacaoDePK = pk) Then
                        Continue For
                    Else
                        cpre = Split(lanc._ContaPOC, "#")(0)
                        Exit For
                    End If
                Next

                If cpre <> "" Then
                    ' Repoints every new entry in L whose account starts with "2" but not "25" to
                    ' cpre. Class 2 entries then follow the account already in use for the same
                    ' unpaid revenue, while "25" accounts are left alone.
                    For Each lanc As DTOLancamentoContaPOC In L.Where(Function(x) x._ContaPOC.StartsWith("2") AndAlso Not x._ContaPOC.StartsWith("25"))
                        If lanc._ContaPOC <> cpre Then
                            lanc._ContaPOC = cpre
                        End If
                    Next
                End If


                '-------------------------------------------------------------------------------------------
                ' Passo adicional: A coluna 6 encontra-se por identificar, a contrapartida é sempre a 251721 ou o que foram buscar ao resultado excedentário
                ' Este passo serve apenas para creditar 
                ' devidamente a coluna 6 nas contas da classificação económica
                '-------------------------------------------------------------------------------------------
                For Each reccob As DTOReceitaNaoCobrada In LDTOReceitasNC
                    ' Additional step: credits the same mapped accounts with each record's value,
                    ' mirroring the debits of step 1. It runs after the replacement above, so
                    ' these credits keep their mapped accounts even when those accounts start with
                    ' "2".
                    Dim cpf As String() = BuildMapaRubricasReceitaColuna5(dataLancamento.Year, ff, reccob).Try(rubrica.GetClassifReceitaParaPOC(), {})

                    For Each c As String In cpf
                        L.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, c, reccob._Valor, dataLancamento, descricao))
                    Next
                Next
            End If

            ' Adds the single column 5 group; before 2016 it follows the two groups added earlier.
            LL.Add(L)

        End If


        ' Signs are normalised only in L, the last group built, and because LL holds the same
        ' objects the result shows the change. A negative credit becomes a positive debit and the
        ' reverse; for example, a credit of -20 becomes debit 20 and credit 0. The second check
        ' cannot undo the first, because the debit it has just set is positive.
        For Each l1 In L
            If l1._ValorCredito < 0 Then
                l1._ValorDebito = -1 * l1._ValorCredito
                l1._ValorCredito = 0
            End If

            If l1._ValorDebito < 0 Then
                l1._ValorCredito = -1 * l1._ValorDebito
                l1._ValorDebito = 0
            End If
        Next

        Return LL
    End Function

    ''' <summary>
    ''' Maps financing-source codes, both plain and with the "019" suffix, to "268." accounts. The
    ''' keys here are literal strings, not FFService values.
    ''' </summary>
    Private Shared Function BuildMapaFontesFinanciamentoReceitaContas() As Dictionary(Of String, String)
        Dim m As New Dictionary(Of String, String)
        m("123") = "268.44"
        m("123019") = "268.44"
        m("129") = "268.45"
        m("129019") = "268.45"
        m("242") = "268.431"
        m("242019") = "268.431"
        m("280") = "268.432"

        Return m
    End Function


    ''' <summary>
    ''' Returns the 2016 map for the given year unchanged.
    ''' </summary>
    Private Shared Function FontesFinanciamentoReceita__ContasPOC_2016(Ano As Integer) As Dictionary(Of String, String)
        Dim m As Dictionary(Of String, String) = BuildMapaFontesFinanciamentoReceitaContas_2016(Ano)

        Return m
    End Function

    ''' <summary>
    ''' Keys come from FFService for the year, with "" or "019" as the second argument, plus the
    ''' literal keys "242", "242019", "280" and "280019". Later assignments overwrite earlier ones,
    ''' so if two calls return the same code, the account written last wins.
    ''' </summary>
    Public Shared Function BuildMapaFontesFinanciamentoReceitaContas_2016(Ano As Integer) As Dictionary(Of String, String)
        Dim m As New Dictionary(Of String, String)
        m(ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "")) = "1322"
        m(ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019")) = "1322"
        m(ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "")) = "1325"
        m(ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "019")) = "1325"
        m("242") = "1323"
        m("242019") = "1323"
        m(ContabilidadeDAL.DAL.FFService.GetFF_243(Ano, "")) = "1323"
        m(ContabilidadeDAL.DAL.FFService.GetFF_243(Ano, "019")) = "1323"

        m("280") = "1324"
        m("280019") = "1324"
        m(ContabilidadeDAL.DAL.FFService.GetFF_121(Ano, "")) = "1326"
        m(ContabilidadeDAL.DAL.FFService.GetFF_121(Ano, "019")) = "1326"
        m(ContabilidadeDAL.DAL.FFService.GetFF_119(Ano, "")) = "1327"
        m(ContabilidadeDAL.DAL.FFService.GetFF_113(Ano, "")) = "1329"

        m(ContabilidadeDAL.DAL.FFService.GetFF_288(Ano, "")) = "1328"
        m(ContabilidadeDAL.DAL.FFService.GetFF_288(Ano, "019")) = "1328"
        m(ContabilidadeDAL.DAL.FFService.GetFF_282(Ano, "")) = "1324"

        Return m
    End Function


    ''' <summary>
    ''' Maps each 11-character revenue rubric to the accounts credited for it. From 2017 the
    ''' separate builder gives the answer; for earlier years the table below depends on FF and on
    ''' whether the school has a treasury account.
    ''' </summary>
    Public Shared Function BuildMapaRubricasReceitaContas(FF As String, Ano As Integer) As Dictionary(Of String, String())
        If Ano >= 2017 Then
            Return BuildMapaRubricasReceitaContas_2017(FF, Ano)
        End If


        Dim m As New Dictionary(Of String, String())
        m("02.02.01.01") = New String() {"7399"}
        m("02.02.05.01") = New String() {"7399"}
        m("02.02.02.01") = New String() {"722.9"}

        m("04.01.99.99") = New String() {"72411", "72412", "72413", "72414", "72415", "72419"}
        m("04.02.99.99") = New String() {"7242"}

        m("05.02.01.01") = New String() {"781"}
        m("06.01.02.99") = New String() {"7988"}
        m("06.02.01.01") = New String() {"788"}

        If FF = "0" Then
            m("06.03.01.01") = New String() {"74271", "74151"}
        ElseIf FF = ContabilidadeDAL.DAL.FFService.GetFF_119(Ano, "") Then
            m("06.03.01.01") = New String() {"74271"}
        ElseIf {
            ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, ""), ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019"), ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, ""), ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "019"),
            "242019"
        }.Contains(FF) Then
            m("06.03.01.01") = New String() {"74151"}
        End If

        m("06.03.07.01") = New String() {"728"}
        m("06.03.07.07") = New String() {"74121"}
        m("06.03.07.99") = New String() {"74121", "741911", "741912", "741913", "741914", "74192", "74193", "74194", "74195", "74196", "74197"}
        m("06.05.01.01") = New String() {"7432"}

        m("06.06.03.01") = New String() {"7439"}

        If EscolaService.checkEscolaComContaTesouro() Then
            m("06.06.04.01") = New String() {"74171"}
            Select Case FF
                Case ContabilidadeDAL.DAL.FFService.GetFF_119(Ano, "")
                    m("15.01.01.02") = New String() {"74171"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_121(Ano, "")
                    m("16.01.05.01") = New String() {"74161"}
                    m("15.01.01.02") = New String() {"74161"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, ""), ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019")
                    m("17.03.01.01") = New String() {"74161"}
                    ' For the 123 sources, these overwrite the "7399" already set for the same two
                    ' rubrics.
                    m("02.02.01.01") = New String() {"74121"}
                    m("02.02.05.01") = New String() {"74121"}
                    If FF = ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019") Then m("15.01.01.02") = New String() {"74121"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "")
                    m("15.01.01.02") = New String() {"74151"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019")
                    m("15.01.01.02") = New String() {"74121"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "019")
                    m("15.01.01.02") = New String() {"74151"}


                ' Any FF that matches none of the codes above, which includes "0" unless FFService
                ' returns "0", maps the 15 and 16 rubrics to "816.1" and "816.2".
                Case Else
                    m("16.01.03.01") = New String() {"816.1"}
                    m("15.01.01.01") = New String() {"816.1"}
                    m("16.01.05.01") = New String() {"816.2"}
            End Select
        Else
            m("06.06.04.01") = New String() {"74271"}
            Select Case FF
                Case ContabilidadeDAL.DAL.FFService.GetFF_119(Ano, "")
                    m("15.01.01.02") = New String() {"74271"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_121(Ano, "")
                    m("16.01.05.01") = New String() {"74261"}
                    m("15.01.01.02") = New String() {"74261"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, ""), ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019")
                    m("17.03.01.01") = New String() {"74261"}
                    m("02.02.01.01") = New String() {"74221"}
                    m("02.02.05.01") = New String() {"74221"}
                    If FF = ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019") Then m("15.01.01.02") = New String() {"74221"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "")
                    m("15.01.01.02") = New String() {"74251"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_123(Ano, "019")
                    m("15.01.01.02") = New String() {"74221"}
                Case ContabilidadeDAL.DAL.FFService.GetFF_129(Ano, "019")
                    m("15.01.01.02") = New String() {"74251"}

                Case Else
                    m("16.01.03.01") = New String() {"816.1"}
                    m("15.01.01.01") = New String() {"816.1"}
                    m("16.01.05.01") = New String() {"816.2"}
            End Select
        End If


        ' From here on the entries are the same for every FF and for both treasury conditions.
        m("06.07.01.01") = New String() {"7399"}
        m("06.08.01.99") = New String() {"732", "7331", "7332", "7333", "7399"}
        m("06.09.01.99") = New String() {"7439"}

        ' With several accounts, ParaReceita puts the value on those ending in "9", which here are
        ' "71129" and "71119", and posts 0 on the rest.
        m("07.01.99.99") = New String() {"71129", "71119", "711111", "711141", "711151", "711211", "711221", "711213", "711223", "711214", "711224", "711215", "711225", "711216", "711226"}
        m("07.02.99.99") = New String() {"711221"}
        m("08.01.99.99") = New String() {"7439"}
        m("08.02.09.01") = New String() {"7439"}
        m("07.01.07.01") = New String() {"711151"} 'mil setenta
        m("07.01.08.01") = New String() {"711141"} 'outros suplementos

        'Mapeamento das Receitas dos Serviços de Acção Social
        m("07.02.07.01") = New String() {"711152"}


        Return m
    End Function


End Class
