' Turns a receipts guide (guia) into POC ledger postings, and builds budget account codes from a
' financing source, an activity and a classification. ParaGuiaCompRec debits the POC accounts
' mapped to each rubrica's classification, preferring balances those accounts already hold, then
' credits the guide total to the account tied to the financing source. ParaGuiaCompRec_Apartir2016
' posts one debit/credit pair between the year's financing-source account and 25271199. Both
' methods only build and return DTOLancamentoContaPOC lists, and both need the financing source to
' be present in their lookup maps.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DAL.FFService
Imports MilaLia.Core.Extensions.Collections

Partial Public Class MapeadorLancamentosPoc

    Private Const ContaCaixa As String = "121.11"

    ''' <summary>
    ''' PrimeiraContaBancaria holds the same code as ContaCaixa.
    ''' </summary>
    Private Const PrimeiraContaBancaria As String = "121.11"
    Private Const ContaClientes As String = "211"
    Private Const ContaOrcamentoExercicio As String = "251.1"
    Private Const PrefixoContaCredoresOrcamento As String = "252.1"

    Private Const TransferenciasCorrentesOE As String = "268.211"
    Private Const TransferenciasCapitalOE As String = "268.212"

    ''' <summary>
    ''' Shared map from a financing-source code to the POC account credited by ParaGuiaCompRec. It
    ''' is built once, when the class is first used, and its indexer throws KeyNotFoundException for
    ''' a source it lacks.
    ''' </summary>
    Private Shared FontesFinanciamentoReceita__ContasPOC As Dictionary(Of String, String) =
        BuildMapaFontesFinanciamentoReceitaContas()

    ''' <summary>
    ''' Builds Prefixo, a two-digit group, "#", FF, "_" and Activ. The first dot-separated part of
    ''' Classificacao picks the side: below 7 is revenue (group 2x), otherwise expense (group 7x,
    ''' same second digit). Cases are tested in order, so the first match wins; an unmatched FF
    ''' returns an empty string. Example: Classificacao "04.01", FF "242", Activ "A1" gives Prefixo
    ''' &amp; "23#242_A1", while "07.01" gives Prefixo &amp; "73#242_A1".
    ''' </summary>
    Public Shared Function BuildConta_024_025(Prefixo As String, FF As String, Activ As String, Classificacao As String, Ano As Integer) As String
        Dim Conta As String = ""
        Dim isReceita As Boolean = False
        Dim Arr() As String = Split(Classificacao, ".")
        ' CInt throws when the first part is not numeric, including when Classificacao is empty.
        Dim tipoDefesa As Integer = CInt(Arr(0))
        isReceita = (tipoDefesa < 7)
        If isReceita Then

            Select Case FF
                ' The "019" variants go through the same GetFF_ helpers with that second argument,
                ' and "242", "242019" and "280" are literal codes that share a group with the
                ' neighbouring helper results.
                Case GetFF_111(Ano, "")
                    Conta = Prefixo & "21#" & FF & "_" & Activ
                Case GetFF_113(Ano, "")
                    Conta = Prefixo & "28#" & FF & "_" & Activ
                Case GetFF_123(Ano, "")
                    Conta = Prefixo & "22#" & FF & "_" & Activ
                Case GetFF_123(Ano, "019")
                    Conta = Prefixo & "22#" & FF & "_" & Activ
                Case "242"
                    Conta = Prefixo & "23#" & FF & "_" & Activ
                Case "242019"
                    Conta = Prefixo & "23#" & FF & "_" & Activ
                Case GetFF_243(Ano, "")
                    Conta = Prefixo & "23#" & FF & "_" & Activ
                Case GetFF_243(Ano, "019")
                    Conta = Prefixo & "23#" & FF & "_" & Activ
                Case "280"
                    Conta = Prefixo & "24#" & FF & "_" & Activ
                Case GetFF_282(Ano, "")
                    Conta = Prefixo & "24#" & FF & "_" & Activ
                Case GetFF_288(Ano, "")
                    Conta = Prefixo & "29#" & FF & "_" & Activ
                Case GetFF_288(Ano, "019")
                    Conta = Prefixo & "29#" & FF & "_" & Activ
                    '---------------------------------------
                Case GetFF_129(Ano, "")
                    Conta = Prefixo & "25#" & FF & "_" & Activ
                Case GetFF_129(Ano, "019")
                    Conta = Prefixo & "25#" & FF & "_" & Activ
                Case GetFF_121(Ano, "")
                    Conta = Prefixo & "26#" & FF & "_" & Activ
                Case GetFF_121(Ano, "019")
                    Conta = Prefixo & "26#" & FF & "_" & Activ
                Case GetFF_119(Ano, "")
                    Conta = Prefixo & "27#" & FF & "_" & Activ
            End Select

        Else 'despesa

            Select Case FF
                Case GetFF_111(Ano, "")
                    Conta = Prefixo & "71#" & FF & "_" & Activ
                Case GetFF_113(Ano, "")
                    Conta = Prefixo & "78#" & FF & "_" & Activ
                Case GetFF_123(Ano, "")
                    Conta = Prefixo & "72#" & FF & "_" & Activ
                Case GetFF_123(Ano, "019")
                    Conta = Prefixo & "72#" & FF & "_" & Activ
                Case "242"
                    Conta = Prefixo & "73#" & FF & "_" & Activ
                Case "242019"
                    Conta = Prefixo & "73#" & FF & "_" & Activ
                Case GetFF_243(Ano, "")
                    Conta = Prefixo & "73#" & FF & "_" & Activ
                Case GetFF_243(Ano, "019")
                    Conta = Prefixo & "73#" & FF & "_" & Activ
                Case "280"
                    Conta = Prefixo & "74#" & FF & "_" & Activ
                Case GetFF_282(Ano, "")
                    Conta = Prefixo & "74#" & FF & "_" & Activ
                Case GetFF_288(Ano, "")
                    Conta = Prefixo & "79#" & FF & "_" & Activ
                Case GetFF_288(Ano, "019")
                    Conta = Prefixo & "79#" & FF & "_" & Activ
                    '---------------------------------------
                Case GetFF_129(Ano, "")
                    Conta = Prefixo & "75#" & FF & "_" & Activ
                Case GetFF_129(Ano, "019")
                    Conta = Prefixo & "75#" & FF & "_" & Activ
                Case GetFF_121(Ano, "")
                    Conta = Prefixo & "76#" & FF & "_" & Activ
                Case GetFF_121(Ano, "019")
                    Conta = Prefixo & "76#" & FF & "_" & Activ
                Case GetFF_119(Ano, "")
                    Conta = Prefixo & "77#" & FF & "_" & Activ
            End Select

        End If

        Return Conta

    End Function

    ''' <summary>
    ''' Produces the debit lines for each rubrica and then a single credit line for the whole guide,
    ''' all tagged GUIASCOMPREC and given the same date and designation.
    ''' </summary>
    Public Shared Function ParaGuiaCompRec(idGuia As Integer,
                                           numeroGuia As Integer,
                                           fonteFinanciamento As String,
                                           rubricas As List(Of DTOGuiasDescriminadas),
                                           dataLancamento As Date) As List(Of DTOLancamentoContaPOC)


        Dim cService As New DAL.ContasService

        'DR_ActivRubr / CR_FF
        'Contas do Diário

        Dim _origemLancamento = OrigemLancamento.GUIASCOMPREC

        'Classificação - Conta do POC
        Dim totalDiario As Double = rubricas.Sum(Function(r) r.Valor)

        ' Example: numeroGuia 15 gives "Guia nº 15".
        Dim designacaoLancamento = "Guia nº " & numeroGuia

        Dim contasDBto As New List(Of DTOLancamentoContaPOC)

        #Region "Debitos"

        ' Keyed by the first 11 characters of an economic classification; each entry lists the POC
        ' accounts that a rubrica with that classification is debited to.
        Dim MapaClasseRubrica_ContasPOC As Dictionary(Of String, String()) = BuildMapaRubricasReceitaContas(fonteFinanciamento, dataLancamento.Year)

        For Each rubrica In rubricas

            ' Zero-valued rubricas post nothing here, although they still count toward
            ' totalDiario.
            If rubrica.Valor = 0 Then Continue For

            ' Substring throws when ClassEc is shorter than 11 characters. If the empty default
            ' comes back, no debit is posted for this rubrica.
            Dim contasPoc() As String = MapaClasseRubrica_ContasPOC.Try(rubrica.ClassEc.Substring(0, 11), New String() {})

            Dim doLancamento As Boolean = False

            For Each contaPoc In contasPoc

                ' When a mapped account already has a balance up to the posting date, that balance
                ' is debited instead of the rubrica's value.
                Dim saldoContaPoc As Double = cService.GetSaldoContaPocAte(contaPoc, dataLancamento)
                If saldoContaPoc = 0 Then Continue For

                doLancamento = True
                contasDBto.Add(LancarDebito(0, 0, 0, idGuia, _origemLancamento, contaPoc, saldoContaPoc, dataLancamento, designacaoLancamento))

            Next

            ' When any mapped account had a balance, the rubrica value itself is not posted.
            If doLancamento Then Continue For


            ' A single mapped account takes the full rubrica value.
            If contasPoc.Count = 1 Then
                contasDBto.Add(LancarDebito(0, 0, 0, idGuia, _origemLancamento, contasPoc(0), rubrica.Valor, dataLancamento, designacaoLancamento))
            Else

                For Each contaPoc In contasPoc

                    Dim valorLancamento As Double = 0
                    ' With several accounts, only those whose code ends in "9" receive the value,
                    ' and the rest get zero-value lines. Example: accounts ending "1" and "9" with
                    ' value 50 give lines of 0 and 50.
                    If Right(contaPoc, 1) = "9" Then
                        valorLancamento = rubrica.Valor
                    End If

                    contasDBto.Add(LancarDebito(0, 0, 0, idGuia, _origemLancamento, contaPoc, valorLancamento, dataLancamento, designacaoLancamento))

                Next


            End If

        Next

        #End Region
        'Lançar Créditos
        Dim Conta_Credor As String = FontesFinanciamentoReceita__ContasPOC(fonteFinanciamento)

        ' The credit is the plain sum of the rubricas, whatever amounts the debit lines above
        ' actually used.
        contasDBto.Add(LancarCredito(0, 0, 0, idGuia, _origemLancamento, Conta_Credor, totalDiario, dataLancamento, designacaoLancamento))

        Return contasDBto

    End Function


    ''' <summary>
    ''' From 2016 on, the guide's rubricas collapse into one net amount that is posted as exactly
    ''' two lines, so the result always has two entries, even for a zero total.
    ''' </summary>
    Public Shared Function ParaGuiaCompRec_Apartir2016(idGuia As Integer, numeroGuia As Integer, fonteFinanciamento As String, rubricas As List(Of DTOGuiasDescriminadas), dataLancamento As Date) As List(Of DTOLancamentoContaPOC)

        Dim _origemLancamento As OrigemLancamento = OrigemLancamento.GUIASCOMPREC 'TipoGuiaCompRec

        ' Rounding to two decimals keeps both lines equal to the rounded net value.
        Dim totalDiario As Double = UtilService.Arredonda(rubricas.Sum(Function(r) r.Valor), 2)

        Dim designacaoLancamento = "Guia nº " & numeroGuia

        Dim contasDBto As New List(Of DTOLancamentoContaPOC)
        Dim cService As New ContasService

        ' The account map is chosen by the posting year and then indexed by financing source.
        Dim Conta_Credor As String = FontesFinanciamentoReceita__ContasPOC_2016(dataLancamento.Year)(fonteFinanciamento)

        'Lançar Credito
        If totalDiario < 0 Then
            ' A negative net total swaps the sides and posts its absolute value. Example: a total
            ' of -50 credits 50 to the source account and debits 50 to 25271199.
            contasDBto.Add(LancarCredito(0, 0, 0, idGuia, _origemLancamento, Conta_Credor, -1 * totalDiario, dataLancamento, designacaoLancamento))
            contasDBto.Add(LancarDebito(0, 0, 0, idGuia, _origemLancamento, "25271199", -1 * totalDiario, dataLancamento, designacaoLancamento))
        Else
            'Lançar Debito
            contasDBto.Add(LancarDebito(0, 0, 0, idGuia, _origemLancamento, Conta_Credor, totalDiario, dataLancamento, designacaoLancamento))
            ' A non-negative total debits the source account and credits 25271199 with the same
            ' amount.
            contasDBto.Add(LancarCredito(0, 0, 0, idGuia, _origemLancamento, "25271199", totalDiario, dataLancamento, designacaoLancamento))
        End If

        Return contasDBto

    End Function

End Class
