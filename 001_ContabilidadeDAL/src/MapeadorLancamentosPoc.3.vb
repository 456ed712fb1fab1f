Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports InovarDAL

Partial Public Class MapeadorLancamentosPoc


    ''' <summary>
    ''' Returns a new dictionary on each call, keyed by rubric code, where each value lists one or
    ''' more account codes. Entries are written with the indexer, so assigning the same key twice
    ''' silently keeps the last value, and the order of the blocks below decides which code wins.
    ''' </summary>
    Public Shared Function BuildMapaRubricasReceitaContas_2017(ByVal FF As String, ByVal Ano As Integer) As Dictionary(Of String, String())

        ' Keys that no branch below assigns for a given FF are simply absent, so callers doing a
        ' direct lookup on such a key would get KeyNotFoundException.
        Dim mapaRubricasReceita As New Dictionary(Of String, String())


        mapaRubricasReceita("02.02.01.01") = New String() {"7399"}
        mapaRubricasReceita("02.02.05.01") = New String() {"7399"}
        ' This value survives only when EscolaService.checkEscolaComContaTesouro() is False; the
        ' treasury branch rewrites it to "7412116".
        mapaRubricasReceita("02.02.99.01") = New String() {"7422116"}
        mapaRubricasReceita("06.07.01.01") = New String() {"7399"}
        mapaRubricasReceita("08.01.99.99") = New String() {"7439"}
        mapaRubricasReceita("06.08.01.99") = New String() {"732", "7331", "7332", "7333", "7399"}
        mapaRubricasReceita("02.02.02.01") = New String() {"722.9"}
        mapaRubricasReceita("04.01.99.99") = New String() {"72411", "72412", "72413", "72414", "72415", "72419"}
        ' Each of these If blocks compares FF against the same GetFF_123(Ano, "") value, so for
        ' that FF every first branch is taken together and for any other FF every Else branch is
        ' taken.
        If FF = FFService.GetFF_123(Ano, "") Then
            mapaRubricasReceita("04.02.99.99") = New String() {"72429"}
        Else
            mapaRubricasReceita("04.02.99.99") = New String() {"7242"}
        End If

        mapaRubricasReceita("05.02.01.01") = New String() {"781"}

        If FF = FFService.GetFF_123(Ano, "") Then
            mapaRubricasReceita("06.01.02.99") = New String() {"7882"}
        Else
            'n encontrada rubrica 7988 mas idica-se para poder ser reportada a verba
            mapaRubricasReceita("06.01.02.99") = New String() {"7988"}
        End If


        If FF = FFService.GetFF_123(Ano, "") Then
            mapaRubricasReceita("06.02.01.01") = New String() {"788121"}
        Else
            mapaRubricasReceita("06.02.01.01") = New String() {"788"}
        End If

        'A rubrica 7283 estava incorreta, assim a mensagem de validação surge bem
        mapaRubricasReceita("06.03.07.01") = New String() {"728"}

        If FF = FFService.GetFF_123(Ano, "") Then
            mapaRubricasReceita("07.02.99.99") = New String() {"7129"}
        Else
            mapaRubricasReceita("07.02.99.99") = New String() {"711221"}
        End If

        If FF = FFService.GetFF_123(Ano, "") Then
            mapaRubricasReceita("07.01.99.99") = New String() {"71129"}
        Else
            mapaRubricasReceita("07.01.99.99") = {"71129", "71119", "711111", "711141", "711151", "711211", "711221", "711213", "711223", "711214", "711224", "711215", "711225", "711216", "711226"}
        End If

        mapaRubricasReceita("08.02.09.01") = New String() {"7439"}
        mapaRubricasReceita("06.09.01.99") = New String() {"7439"}
        mapaRubricasReceita("06.03.07.99") = New String() {"74121", "741911", "741912", "741913", "741914", "74192", "74193", "74194", "74195", "74196", "74197"}
        If FF = "0" Then
            mapaRubricasReceita("06.03.01.01") = New String() {"74271", "74151"}
        Else
            Select Case (FF)
                Case FFService.GetFF_119(Ano, "")
                    mapaRubricasReceita("06.03.01.01.10.AE") = New String() {"7417111"}
                    mapaRubricasReceita("06.03.01.01.10.DI") = New String() {"7417114"}
                    mapaRubricasReceita("06.03.01.01.10.BM") = New String() {"7417115"}
                    mapaRubricasReceita("06.03.01.01.10.AL") = New String() {"7417116"}
                    mapaRubricasReceita("06.03.01.01.10.SE") = New String() {"741717"}
                    mapaRubricasReceita("06.03.01.01.10.LE") = New String() {"741718"}

                ' The "019" variant of GetFF_129 gets its own sub-key set, including ".RF", which
                ' the GetFF_119 set lacks.
                Case FFService.GetFF_129(Ano, "019")
                    mapaRubricasReceita("06.03.01.01.10.AE") = New String() {"7415211"}
                    mapaRubricasReceita("06.03.01.01.10.DI") = New String() {"7415213"}
                    mapaRubricasReceita("06.03.01.01.10.BM") = New String() {"7415214"}
                    mapaRubricasReceita("06.03.01.01.10.AL") = New String() {"7415215"}
                    mapaRubricasReceita("06.03.01.01.10.RF") = New String() {"741529"}

                Case FFService.GetFF_129(Ano, "")
                    mapaRubricasReceita("06.03.01.01") = New String() {"741511"}
                ' The literal "242019" is matched directly alongside the two GetFF_123 values and
                ' shares their "74151" code.
                Case FFService.GetFF_123(Ano, ""), FFService.GetFF_123(Ano, "019"), "242019"
                    mapaRubricasReceita("06.03.01.01") = New String() {"74151"}
            End Select
        End If

        'De acordo com o quadro da resposta 11, os registos da verba de 
        'Outras Receitas(06.03.07.07) são feitos em 121.11 na coluna 2, na N1, na N2(CP) e na N5.
        mapaRubricasReceita("06.03.07.07") = New String() {"74121"}

        Select Case FF
            Case FFService.GetFF_129(Ano, "019")
                mapaRubricasReceita("06.05.01.01.10.AE") = New String() {"743211"}
                mapaRubricasReceita("06.05.01.01.10.RF") = New String() {"743212"}
                mapaRubricasReceita("06.05.01.01.10.BM") = New String() {"743213"}
            Case FFService.GetFF_129(Ano, "")
                mapaRubricasReceita("06.05.01.01") = New String() {"7431"}
            Case FFService.GetFF_243(Ano, "")
                mapaRubricasReceita("06.06.03.01") = New String() {"7423121"}
            Case FFService.GetFF_243(Ano, "019")
                mapaRubricasReceita("06.06.03.01") = New String() {"743933"}
            Case Else
                mapaRubricasReceita("06.05.01.01") = New String() {"7432"}
                mapaRubricasReceita("06.06.03.01") = New String() {"7439"}
        End Select

        ' The two branches assign the same set of keys with parallel code families, "741…" when
        ' the school has a treasury account and "742…" otherwise, so a change to one branch
        ' usually needs the matching change in the other.
        If EscolaService.checkEscolaComContaTesouro() = True Then
            'forçar bonificações conta tesouro
            mapaRubricasReceita("06.06.04.01") = New String() {"74171"}
            ' Overrides the "7422116" default written at the top of the method.
            mapaRubricasReceita("02.02.99.01") = New String() {"7412116"}

            Select Case FF
                Case FFService.GetFF_119(Ano, "")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74171"}
                Case FFService.GetFF_121(Ano, "")
                    mapaRubricasReceita("16.01.05.01") = New String() {"74161"}
                    mapaRubricasReceita("15.01.01.02") = New String() {"74161"}
                Case FFService.GetFF_123(Ano, ""), FFService.GetFF_123(Ano, "019")
                    'juros mora do cofre registados em 119 e não em 123
                    mapaRubricasReceita("17.03.01.01") = New String() {"74161"}
                    mapaRubricasReceita("02.02.01.01") = New String() {"7412111"}
                    mapaRubricasReceita("02.02.05.01") = New String() {"7412112"}
                    mapaRubricasReceita("06.08.01.99") = New String() {"7412113"}
                    mapaRubricasReceita("06.07.01.01") = New String() {"7412114"}
                    mapaRubricasReceita("08.01.99.99") = New String() {"7412119"}
                    mapaRubricasReceita("06.03.07.01") = New String() {"7412115"}
                    mapaRubricasReceita("06.03.07.99") = New String() {"7412119"}
                    If FF = FFService.GetFF_123(Ano, "019") Then mapaRubricasReceita("15.01.01.02") = New String() {"74121"}
                Case FFService.GetFF_129(Ano, "")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74151"}
                Case FFService.GetFF_123(Ano, "019")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74121"}
                Case FFService.GetFF_129(Ano, "019")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74151"}
                Case FFService.GetFF_243(Ano, "")
                    mapaRubricasReceita("08.02.09.01") = New String() {"7413121"}
                Case FFService.GetFF_243(Ano, "019")
                    mapaRubricasReceita("08.02.09.01") = New String() {"741321"}
                Case FFService.GetFF_282(Ano, "")
                    mapaRubricasReceita("06.09.01.99") = New String() {"741411"}
                Case Else
                    mapaRubricasReceita("16.01.03.01") = New String() {"816.1"}
                    mapaRubricasReceita("15.01.01.01") = New String() {"816.1"}
                    mapaRubricasReceita("16.01.05.01") = New String() {"816.2"}

            End Select
        Else


            ' Non-treasury counterpart of the "74171" assignment in the other branch.
            mapaRubricasReceita("06.06.04.01") = New String() {"74271"}

            ' Mirrors the treasury Select case by case, using the "742…" codes; the order of the
            ' GetFF_282 and GetFF_243 cases differs from the other branch, which does not matter
            ' unless two of these calls return the same value.
            Select Case FF
                Case FFService.GetFF_119(Ano, "")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74271"}
                Case FFService.GetFF_121(Ano, "")
                    mapaRubricasReceita("16.01.05.01") = New String() {"74261"}
                    mapaRubricasReceita("15.01.01.02") = New String() {"74261"}
                Case FFService.GetFF_123(Ano, ""), FFService.GetFF_123(Ano, "019")
                    'juros mora do cofre registados em 119 e não em 123
                    mapaRubricasReceita("17.03.01.01") = New String() {"74261"}
                    mapaRubricasReceita("02.02.01.01") = New String() {"7422111"}
                    mapaRubricasReceita("02.02.05.01") = New String() {"7422112"}
                    mapaRubricasReceita("06.08.01.99") = New String() {"7422113"}
                    mapaRubricasReceita("06.07.01.01") = New String() {"7422114"}
                    mapaRubricasReceita("08.01.99.99") = New String() {"7422119"}
                    mapaRubricasReceita("06.03.07.01") = New String() {"7422115"}
                    mapaRubricasReceita("06.03.07.99") = New String() {"7422119"}
                    If FF = FFService.GetFF_123(Ano, "019") Then mapaRubricasReceita("15.01.01.02") = New String() {"74221"}
                Case FFService.GetFF_129(Ano, "")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74251"}
                Case FFService.GetFF_123(Ano, "019")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74221"}
                Case FFService.GetFF_129(Ano, "019")
                    mapaRubricasReceita("15.01.01.02") = New String() {"74251"}
                Case FFService.GetFF_282(Ano, "")
                    mapaRubricasReceita("06.09.01.99") = New String() {"742411"}
                Case FFService.GetFF_243(Ano, "")
                    mapaRubricasReceita("08.02.09.01") = New String() {"7423121"}
                Case FFService.GetFF_243(Ano, "019")
                    mapaRubricasReceita("08.02.09.01") = New String() {"742321"}
                Case Else
                    mapaRubricasReceita("16.01.03.01") = New String() {"816.1"}
                    mapaRubricasReceita("15.01.01.01") = New String() {"816.1"}
                    mapaRubricasReceita("16.01.05.01") = New String() {"816.2"}
            End Select

        End If

        ' Written last and unconditionally, so these three rubrics get the same codes whatever FF
        ' and the treasury flag are.
        mapaRubricasReceita("07.01.07.01") = New String() {"711151"}
        mapaRubricasReceita("07.01.08.01") = New String() {"711141"}
        mapaRubricasReceita("07.02.07.01") = New String() {"711152"}


        Return mapaRubricasReceita

    End Function


    ''' <summary>
    ''' Before 2017 returns a fixed table adjusted by FF and by DTOReceitasNC; from 2017 on defers
    ''' entirely to the year-based resolver, and DTOReceitasNC is then not used.
    ''' </summary>
    Public Shared Function BuildMapaRubricasReceitaColuna5(ByVal Ano As Integer, ByVal FF As String, ByVal DTOReceitasNC As DTOReceitaNaoCobrada) As Dictionary(Of String, String())


        ' Example: Ano = 2016 falls through to the fixed table below; Ano = 2017 or later returns
        ' BuildMapaRubricasReceitaColuna5_2017(FF, Ano).
        If Ano >= 2017 Then
            Return BuildMapaRubricasReceitaColuna5_2017(FF, Ano)
        End If

        ' Unlike the 2017 resolver, these values are fixed account codes and are not checked
        ' against a chart of accounts.
        Dim mapaRubricasReceita As New Dictionary(Of String, String())
        mapaRubricasReceita("06.03.07.99") = New String() {"25111063071"}
        mapaRubricasReceita("06.05.01.01") = New String() {"2511106501"}

        mapaRubricasReceita("02.02.05.01") = New String() {"251110205"}

        ' GetFF_119 gets "25111063013", either GetFF_129 value gets "2511106501", and either
        ' GetFF_123 value gets "25111063073".
        If FF = FFService.GetFF_119(Ano, "") Then
            mapaRubricasReceita("06.03.01.01") = New String() {"25111063013"}
        ElseIf New String() {FFService.GetFF_129(Ano, ""), FFService.GetFF_129(Ano, "019")}.Contains(FF) Then
            mapaRubricasReceita("06.03.01.01") = New String() {"2511106501"}
        ElseIf New String() {FFService.GetFF_123(Ano, ""), FFService.GetFF_123(Ano, "019")}.Contains(FF) Then
            mapaRubricasReceita("06.03.01.01") = New String() {"25111063073"}
        Else
            ' Any other FF, including "0", gets both the GetFF_119 and GetFF_129 codes.
            mapaRubricasReceita("06.03.01.01") = New String() {"25111063013", "2511106501"}
        End If

        mapaRubricasReceita("06.08.01.99") = New String() {"2511106801"}
        mapaRubricasReceita("06.06.03.01") = New String() {"25111066032"}
        mapaRubricasReceita("06.06.04.01") = New String() {"25121063013"}
        mapaRubricasReceita("06.03.07.07") = New String() {"25111063072"}
        mapaRubricasReceita("06.07.01.01") = New String() {"2511106701"}
        mapaRubricasReceita("05.02.01.01") = New String() {"2511105201"}
        mapaRubricasReceita("02.02.01.01") = New String() {"251110201"}

        mapaRubricasReceita("04.02.99.99") = New String() {"2511104299"}

        mapaRubricasReceita("08.01.99.99") = New String() {"25111063071"}
        mapaRubricasReceita("06.09.01.99") = New String() {"2511106901"}
        'Existe uma parametrização para registo de Juros de Mora em Prestações de Crédito, tal como apresentado na resposta 8. 
        '251110651 Prestt X Juros Mora Dev Ano Ant 
        '251110652 Prestt X Juros Moras Dev Tribunal 
        '251110653 Prestt X Juros Mora Dev Out Ent 
        'Note-se que esta parametrização deve ser utilizada apenas para alteração da coluna 5. Adicionalmente, existe uma parametrização automática por conta de operação para a Nota 17 do SNC-AP, tal como apresentado na resposta 13e. 
        mapaRubricasReceita("17.03.01.01") = New String() {"25111151011", "25111151013"}

        mapaRubricasReceita("08.02.99.01") = New String() {"2511110603"} '+ juros de transferências


        'Não é possível saber qual a parcela de cada rubrica utilizadas nas despesas menos 072, logo assume-se que todas foram utilizadas
        mapaRubricasReceita("06.03.07.01") = New String() {"25111063071"}
        mapaRubricasReceita("07.02.99.99") = New String() {"2511107299"}
        mapaRubricasReceita("06.02.01.01") = New String() {"2511106201"}
        mapaRubricasReceita("06.01.02.99") = New String() {"2511106102"}
        mapaRubricasReceita("04.01.99.99") = New String() {"2511104199"}


        If DTOReceitasNC IsNot Nothing Then
            If DTOReceitasNC._RegistoASE Then
                ' Example: _FKSetorASE = 12 gives "2511107107", 16 gives "2511107108", and 25 or
                ' any value outside both lists gives "2511107199".
                If New Integer() {10, 11, 12, 13, 20, 21, 22}.Contains(DTOReceitasNC._FKSetorASE) Then
                    mapaRubricasReceita("07.01.99.99") = New String() {"2511107107"}
                ElseIf New Integer() {14, 15, 16, 17, 18, 19}.Contains(DTOReceitasNC._FKSetorASE) Then
                    mapaRubricasReceita("07.01.99.99") = New String() {"2511107108"}
                Else
                    mapaRubricasReceita("07.01.99.99") = New String() {"2511107199"}
                End If
            Else
                mapaRubricasReceita("07.01.99.99") = New String() {"2511107199"}
            End If
        Else
            mapaRubricasReceita("07.01.99.99") = New String() {"2511107107", "2511107108", "2511107199"}
        End If

        mapaRubricasReceita("07.01.07.01") = New String() {"2511107107"}
        mapaRubricasReceita("07.01.08.01") = New String() {"2511107108"}
        mapaRubricasReceita("07.02.07.01") = New String() {"2511107299"}
        mapaRubricasReceita("08.02.09.01") = New String() {"25111066032"}

        If {FFService.GetFF_121(Ano, ""), FFService.GetFF_129(Ano, ""), FFService.GetFF_123(Ano, "019"), FFService.GetFF_129(Ano, "019")}.Contains(FF) Then
            mapaRubricasReceita("15.01.01.02") = New String() {"25111151011"}
        End If


        Return mapaRubricasReceita

    End Function


    ''' <summary>
    ''' Starts from a fixed key set, then replaces each value with the code of a matching account in
    ''' the year's official chart; keys with no match keep the single-element array they were added
    ''' with. Add throws ArgumentException on a duplicate key, so each key may appear only once in
    ''' this list.
    ''' </summary>
    Public Shared Function BuildMapaRubricasReceitaColuna5_2017(ByVal FF As String, ByVal Ano As Integer) As Dictionary(Of String, String())

        Dim MapaRubricas = New Dictionary(Of String, String())
        MapaRubricas.Add("02.02.01.01", New String() {""})
        MapaRubricas.Add("02.02.05.01", New String() {""})
        MapaRubricas.Add("02.02.99.01", New String() {""})
        MapaRubricas.Add("04.01.99.99", New String() {"2511104199"})
        MapaRubricas.Add("04.02.99.99", New String() {""})
        MapaRubricas.Add("05.02.01.01", New String() {""})
        MapaRubricas.Add("06.01.02.99", New String() {""})
        MapaRubricas.Add("06.02.01.01", New String() {""})
        MapaRubricas.Add("06.03.01.01", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.AE", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.DI", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.BM", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.AL", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.SE", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.LE", New String() {""})
        MapaRubricas.Add("06.03.01.01.10.RF", New String() {""})
        MapaRubricas.Add("06.03.07.01", New String() {""})
        MapaRubricas.Add("06.03.07.07", New String() {""})
        MapaRubricas.Add("06.03.07.99", New String() {""})
        MapaRubricas.Add("06.05.01.01", New String() {""})
        MapaRubricas.Add("06.05.01.01.10.AE", New String() {""})
        MapaRubricas.Add("06.05.01.01.10.RF", New String() {""})
        MapaRubricas.Add("06.05.01.01.10.BM", New String() {""})
        MapaRubricas.Add("06.06.03.01", New String() {"25110660311"})
        MapaRubricas.Add("06.06.04.01", New String() {""})
        MapaRubricas.Add("06.07.01.01", New String() {""})
        MapaRubricas.Add("06.08.01.99", New String() {""})
        MapaRubricas.Add("06.09.01.99", New String() {""})
        MapaRubricas.Add("07.01.07.01", New String() {""})
        MapaRubricas.Add("07.01.08.01", New String() {""})
        MapaRubricas.Add("07.01.99.99", New String() {""})
        MapaRubricas.Add("07.02.07.01", New String() {""})
        MapaRubricas.Add("07.02.99.99", New String() {""})
        MapaRubricas.Add("08.01.99.99", New String() {""})
        MapaRubricas.Add("08.02.09.01", New String() {""})
        MapaRubricas.Add("15.01.01.02", New String() {""})
        MapaRubricas.Add("16.01.05.01", New String() {""})

        MapaRubricas.Add("17.03.01.01", New String() {""})

        ' Iterates over a copy of the keys so that the loop can write into MapaRubricas without
        ' enumerating the dictionary it changes.
        Dim ChavesNoMapa = (From c In MapaRubricas.Keys Select c).ToList

        ' planoDeContas is the year's chart of accounts; both the Ativas query and the
        ' EncontraConta* fallbacks search it.
        Dim planoDeContas = MapeadorPOC_Oficial.GetMapeadorContasOficial(Ano)

        ' First pass keeps only active accounts whose _CodigoConta equals one of the rubric keys.
        Dim ContasDaConta =
            (From conta In planoDeContas.Ativas
             Where ChavesNoMapa.Contains(conta._CodigoConta)
             Select conta).ToList

        ' Only when that pass finds nothing does it fall back to EncontraContasNoPlano, restricted
        ' to "25" and the same key test.
        If ContasDaConta.Count = 0 Then
            ContasDaConta = MapeadorPOC_Oficial.EncontraContasNoPlano(planoDeContas, Ano, New List(Of String) From {"25"},
                         Function(c) ChavesNoMapa.Contains(c._CodigoConta))
        End If

        ' Accounts whose description contains "PESSOAL" in any letter case are excluded from the
        ' matches made from ContasDaConta.
        ContasDaConta.RemoveAll(Function(x) UCase(x._DescricaoConta).Contains("PESSOAL"))

        For Each contaCod In ChavesNoMapa

            ' Skipped so that its preset code "2511104199" is never replaced by a lookup.
            If contaCod = "04.01.99.99" Then
                Continue For
            End If

            Dim conta As DTOContas = Nothing

            ' Keys longer than 11 characters are the ".10.XX" sub-keys, for example
            ' "06.03.01.01.10.AE" with 17; they are matched on _CodigoConta, and the plan fallback
            ' accepts any account whose _ClassificacaoConta contains the key.
            If Len(contaCod) > 11 Then
                conta = (From c In ContasDaConta Where c._CodigoConta = contaCod
                         Select c).FirstOrDefault

                If conta Is Nothing Then
                    ' This fallback searches the plan rather than ContasDaConta, so the "PESSOAL"
                    ' exclusion above does not apply to accounts found here.
                    conta = MapeadorPOC_Oficial.EncontraContaNoPlano(planoDeContas, Ano, New List(Of String) From {"25"}, Function(c) c._ClassificacaoConta.Contains(contaCod))
                End If


            Else
                conta = (From c In ContasDaConta Where c._ClassificacaoConta = contaCod
                         Select c).FirstOrDefault
                If conta Is Nothing Then
                    conta = MapeadorPOC_Oficial.EncontraContaNoPlano(planoDeContas, Ano, New List(Of String) From {"25"}, Function(c) c._ClassificacaoConta = contaCod)
                End If
            End If

            ' When no account is found, the entry keeps its original value instead of being
            ' removed.
            If Not conta Is Nothing Then

                ' The whole array is replaced by a one-element array, so each resolved rubric maps
                ' to exactly one account code.
                MapaRubricas.Item(contaCod) = {conta._CodigoConta}

            End If
        Next

        Return MapaRubricas

    End Function


    ''' <summary>
    ''' Converts the rubric map for FF "0" into lists, one list per key, with the same codes in the
    ''' same order.
    ''' </summary>
    Public Function getMapeadorReceitasEstadoPOC(ByVal Ano As Integer) As Dictionary(Of String, List(Of String))

        Dim mapaRubricasReceita_out As New Dictionary(Of String, List(Of String))
        Dim mapaRubricasReceita = BuildMapaRubricasReceitaContas("0", Ano)
        ' Each key is added once, so Add cannot collide here because the source dictionary already
        ' has unique keys.
        For Each conta_POC As String In mapaRubricasReceita.Keys
            mapaRubricasReceita_out.Add(conta_POC, mapaRubricasReceita(conta_POC).ToList)
        Next


        Return mapaRubricasReceita_out

    End Function


    ''' <summary>
    ''' From 2018 the whole posting is built by SNCFolhaCofrePagamentosService; before that it posts
    ''' the creditor debits and then one entry on the bank account that balances their total.
    ''' </summary>
    Public Shared Function ParaPagamentoPorCheque(ByVal idFolhaCofre As Integer, ByVal documentos As List(Of DTOEncargo), ByVal numeroCheque As String, ByVal dataLancamento As Date, ByVal ExtraOrcamental As Boolean) As List(Of DTOLancamentoContaPOC)


        ' The year of dataLancamento, not the document dates, decides which path is used.
        If dataLancamento.Year >= 2018 Then
            Return New SNCFolhaCofrePagamentosService().ParaPagamentoPorCheque(idFolhaCofre, documentos, numeroCheque, dataLancamento, ExtraOrcamental, "")
        End If


        ' The debit entries for the documents come first, and the balancing cheque entry is
        ' appended last.
        Dim lista = LancarDebitosPagamentoCredores(idFolhaCofre, documentos, dataLancamento, ExtraOrcamental)

        ' Sums Valor_TotalComIva across the documents; an empty list sums to 0.
        Dim valorDocs = (From d As DTOEncargo In documentos Select d.Valor_TotalComIva).Sum

        ' Since 2018 and later already returned, the "121.18" switch only applies to 2017
        ' extra-budget payments; earlier years always use "121.11".
        Dim contaABater As String = "121.11"
        If dataLancamento.Year >= 2017 AndAlso ExtraOrcamental = True Then
            contaABater = "121.18"
        End If

        ' A negative total becomes a debit of its absolute value, otherwise a credit. Example:
        ' documents of 100 and -150 sum to -50, giving a debit of 50 on contaABater; a total of
        ' exactly 0 still adds a credit of 0.
        If valorDocs < 0 Then
            lista.Add(LancarDebito(0, idFolhaCofre, 0, 0, OrigemLancamento.FCPRDF, contaABater, (valorDocs * -1), dataLancamento, "Cheque Nº " & numeroCheque))
        Else
            lista.Add(LancarCredito(0, idFolhaCofre, 0, 0, OrigemLancamento.FCPRDF, contaABater, valorDocs, dataLancamento, "Cheque Nº " & numeroCheque))
        End If

        Return lista

    End Function

    ''' <summary>
    ''' Same flow as the cheque payment, but the balancing entry always goes to account "118",
    ''' whether or not ExtraOrcamental is set.
    ''' </summary>
    Public Shared Function ParaPagamentoEmNumerario(ByVal idFolhaCofre As Integer, ByVal documentos As List(Of DTOEncargo), ByVal dataLancamento As Date, ByVal ExtraOrcamental As Boolean) As List(Of DTOLancamentoContaPOC)

        ' No number or reference string is available here, so the delegated call passes the same
        ' empty final argument as the other two payment methods.
        If dataLancamento.Year >= 2018 Then
            Return New SNCFolhaCofrePagamentosService().ParaPagamentoEmNumerario(idFolhaCofre, documentos, dataLancamento, ExtraOrcamental, "")
        End If

        Dim lista = LancarDebitosPagamentoCredores(idFolhaCofre, documentos, dataLancamento, ExtraOrcamental)

        Dim valorDocs = (From d As DTOEncargo In documentos Select d.Valor_TotalComIva).Sum

        ' Example: a total of -20 posts a debit of 20 on "118", and a total of 80 posts a credit
        ' of 80.
        If valorDocs < 0 Then
            lista.Add(LancarDebito(0, idFolhaCofre, 0, 0, OrigemLancamento.FCPRDF, "118", (valorDocs * -1), dataLancamento, "Numerário"))
        Else
            lista.Add(LancarCredito(0, idFolhaCofre, 0, 0, OrigemLancamento.FCPRDF, "118", valorDocs, dataLancamento, "Numerário"))
        End If

        Return lista

    End Function

    ''' <summary>
    ''' Same flow as the cheque payment, with "Transferencia Bancária" as the entry text instead of
    ''' the cheque number.
    ''' </summary>
    Public Shared Function ParaPagamentoPorTransferencia(ByVal idFolhaCofre As Integer, ByVal documentos As List(Of DTOEncargo), ByVal dataLancamento As Date, ByVal ExtraOrcamental As Boolean) As List(Of DTOLancamentoContaPOC)


        If dataLancamento.Year >= 2018 Then
            Return New SNCFolhaCofrePagamentosService().ParaPagamentoPorTransferencia(idFolhaCofre, documentos, dataLancamento, ExtraOrcamental, "")
        End If

        Dim lista = LancarDebitosPagamentoCredores(idFolhaCofre, documentos, dataLancamento, ExtraOrcamental)

        Dim valorDocs = (From d As DTOEncargo In documentos Select d.Valor_TotalComIva).Sum

        ' Selects "121.18" only for 2017 extra-budget payments, since 2018 and later never reach
        ' this line.
        Dim contaABater As String = "121.11"
        If dataLancamento.Year >= 2017 AndAlso ExtraOrcamental = True Then
            contaABater = "121.18"
        End If

        ' The sign rule matches the other two methods: a negative sum is posted as a debit of its
        ' absolute value, and zero or positive as a credit.
        If valorDocs < 0 Then
            lista.Add(LancarDebito(0, idFolhaCofre, 0, 0, OrigemLancamento.FCPRDF, contaABater, (valorDocs * -1), dataLancamento, "Transferencia Bancária"))
        Else

            lista.Add(LancarCredito(0, idFolhaCofre, 0, 0, OrigemLancamento.FCPRDF, contaABater, valorDocs, dataLancamento, "Transferencia Bancária"))
        End If


        Return lista

    End Function

End Class
