Namespace EXP_POCE
''' <summary>
''' Header of the monthly staff-funding request export. Nested classes form the tree: request, then
''' employee, then amount lines and allowance or deduction lines.
''' </summary>
Public Class JS_DetalheReqFundosPessoal
    Public Property dt_ext As String
    Public Property sw_ver As String
    Public Property uo As String
    Public Property ano As Integer
    Public Property ano_le As String
    Public Property nif_uo As Integer
    Public Property mes As Integer
    Public Property p_req As List(Of JS_DetalheReqFundosPessoal.DReqPReq)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Lists are stored by reference with no checks. A Nothing preq stays Nothing.
    ''' </summary>
    Public Sub New(dtext As String, swver As String, uo As String, ano As Integer, anole As String, nifuo As Integer, mes As Integer, preq As List(Of DReqPReq))
        Me.dt_ext = dtext
        Me.sw_ver = swver
        Me.uo = uo
        Me.ano = ano
        Me.ano_le = anole
        Me.nif_uo = nifuo
        Me.mes = mes
        Me.p_req = preq
    End Sub

    ''' <summary>
    ''' Returns the official code as a string. A nonzero allowance type always wins, and the
    ''' deduction type is then ignored. When both types are 0 the result is "0".
    ''' </summary>
    Public Function Map_Abono_Desc_IGEFE(TipoAbonoGalmelio As Integer, Retroativo As Boolean, TipoDescontoGalmelio As Integer, CodigoInternoRubrica As String) As String

        Dim Retorno As String = "0"

        If TipoAbonoGalmelio <> 0 Then

            'exceções primeiro vamos ver se na lista da subinspetora de OE temos  excecao!
            Select Case CodigoInternoRubrica
                Case "D1136"
                    Return "325" ' SUBSIDIO FERIAS OTHER BENEFITS OPERACIONAL 146.7%
                Case "D1140"
                    Return "325" ' SUBSIDIO FERIAS OTHER BENEFITS OPERACIONAL 100%
                Case "D1144"
                    Return "325" ' SUBSIDIO FERIAS OTHER BENEFITS OPERACIONAL 50%
                Case "D1138"
                    Return "326" ' SUBSIDIO NATAL OTHER BENEFITS OPERACIONAL 146.7%
                Case "D1142"
                    Return "326" ' SUBSIDIO NATAL OTHER BENEFITS OPERACIONAL 100%
                Case "D1146"
                    Return "326" ' SUBSIDIO NATAL OTHER BENEFITS OPERACIONAL 50%
                ' Any other code, Nothing included, falls through to the type mapping.
                Case Else
                    ' continuamos
            End Select

            ' Back pay uses its own code table. For example, type 1 gives "301" here but "101"
            ' when not retroactive.
            If Retroativo = True Then
                Select Case TipoAbonoGalmelio
                    Case 1, 23 ' REMUNERAÇÃO BASE
                        Return "301"
                    Case 2 ' SUPLEMENTOS DE CARREIRA
                        Return "302"
                    Case 3 ' REMUNERAÇÃO PARA SITUAÇÕES ESPECIAIS
                        Return "810"
                    Case 4 ' IHT
                        Return "303"
                    Case 5 ' REMUNERAÇÃO ACESSÓRIA COM INCIDÊNCIA IRS INTEGRAL
                        Return "903"
                    Case 6 ' REMUNERAÇÃO ACESSÓRIA COM INCIDÊNCIA IRS PARCIAL
                        Return "306"
                    Case 7 ' ABONOS PARA FALHAS
                        Return "311"
                    Case 8 ' ABONOS DIVERSOS
                        Return "334"
                    Case 9 ' RENDLIQ - PRÉMIO TRABALHADOR EXTERNO
                        Return "320"
                    Case 10, 25 ' PRÉMIOS (menos Assiduidade restituição IUE (código 309))
                        Return "307"
                    Case 11 ' FÉRIAS VENCIDAS
                        Return "308"
                    Case 12
                        Return "330"
                    Case 13 ' SUBSÍDIO FALECIMENTO
                        Return "315"
                    Case 16 ' SUBSIDIO DESEMPREGO
                        Return "318"
                    ' Types 18, 21 and 22 return the same code in both tables.
                    Case 18 ' FSS
                        Return "427"
                    Case 19 ' noite
                        Return "305"
                    Case 20 ' SUBSÍDIO MENSAL VITALÍCIO
                        Return "304"
                    Case 21 ' INDEMNIZAÇÕES/COMPENSAÇÕES
                        Return "127"
                    Case 22 ' Ações de Formação
                        Return "327"
                    Case 33 ' Indeminização ao contado por doença profissional
                        Return "806"
                    Case 34 ' Remuneração por faltas
                        Return "337"
                    Case 35 ' Abono para redução da taxa contributiva
                        Return "316"
                    Case 36 ' Montepio dos Servidores do Estado - Quota dos Subscrever
                        Return "397"
                    Case 37 ' Montepio dos Servidores do Estado - Quota do Estado
                        Return "396"
                    ' Unknown allowance types return "124" whether or not Retroativo is set.
                    Case Else
                        Return "124"
                End Select
            Else
                Select Case TipoAbonoGalmelio
                    Case 1, 23 ' REMUNERAÇÃO BASE
                        Return "101"
                    Case 2 ' SUPLEMENTOS DE CARREIRA
                        Return "123"
                    Case 3 ' REMUNERAÇÃO PARA SITUAÇÕES ESPECIAIS
                        Return "808"
                    Case 4 ' IHT
                        Return "103"
                    Case 5 ' REMUNERAÇÃO ACESSÓRIA COM INCIDÊNCIA IRS INTEGRAL
                        Return "901"
                    Case 6 ' REMUNERAÇÃO ACESSÓRIA COM INCIDÊNCIA IRS PARCIAL
                        Return "105"
                    Case 7 ' ABONOS PARA FALHAS
                        Return "115"
                    Case 8 ' ABONOS DIVERSOS
                        Return "134"
                    Case 9 ' RENDLIQ - PRÉMIO TRABALHADOR EXTERNO
                        Return "125"
                    Case 10, 25 ' PRÉMIOS
                        Return "124"
                    Case 11 ' FÉRIAS VENCIDAS
                        Return "108"
                    Case 12
                        Return "130"
                    Case 13 ' SUBSÍDIO FALECIMENTO
                        Return "111"
                    Case 16 ' SUBSIDIO DESEMPREGO
                        Return "122"
                    Case 18 ' FSS
                        Return "427"
                    Case 19 ' noite
                        Return "106"
                    Case 20 ' SUBSÍDIO MENSAL VITALÍCIO
                        Return "104"
                    Case 21 ' INDEMNIZAÇÕES/COMPENSAÇÕES
                        Return "127"
                    Case 22 ' Ações de Formação
                        Return "327"
                    Case 33 ' Indeminização ao contado por doença profissional
                        Return "804"
                    Case 34 ' Remuneração por faltas
                        Return "137"
                    Case 35 ' Abono para redução da taxa contributiva
                        Return "113"
                    Case 36 ' Montepio dos Servidores do Estado - Quota dos Subscrever
                        Return "197"
                    Case 37 ' Montepio dos Servidores do Estado - Quota do Estado
                        Return "196"
                    Case Else
                        Return "124"
                End Select
            End If

        ElseIf TipoDescontoGalmelio <> 0 Then ' descontos
            ' Reached only when the allowance type is 0. Types 3 and 33 share "601".
            Select Case TipoDescontoGalmelio
                Case 1
                    Return "502"
                Case 2
                    Return "501"
                Case 3, 33
                    Return "601"
                Case 4
                    Return "603"
                Case 5
                    Return "605"
                Case 6
                    Return "503"
                Case 7
                    Return "504"
                Case 8
                    Return "508"
                Case 9
                    Return "505"
                Case 10 ' Quotização Sindical (pontual ou recorrente)
                    Return "612"
                Case 11 ' REs e ajustamentos c/ pref.aumento
                    Return "701"
                Case 12 ' Arrendamento Fogo Resolu
                    Return "604"
                Case 13 ' Parte Privada ADSE
                    Return "607"
                Case 14 ' Consignação Aces. Solidários
                    Return "616"
                Case 15
                    Return "613"
                Case 16
                    Return "615"
                Case 17
                    Return "614"
                ' Any deduction type not listed, negative ones included, maps to "608".
                Case Else
                    Return "608" ' outros descontos
            End Select
        End If

        ' Reached only when both type arguments are 0.
        Return Retorno

    End Function

    ''' <summary>
    ''' One amount line for an employee. valor is a Double, so sums of many lines can carry binary
    ''' rounding.
    ''' </summary>
    Public Class DReqLinha
        Public Property ce As String
        Public Property ativ As Integer
        Public Property valor As Double

        Public Sub New()
        End Sub

        Public Sub New(ce As String, ativ As Integer, valor As Double)
            Me.ce = ce
            Me.ativ = ativ
            Me.valor = valor
        End Sub
    End Class

    ''' <summary>
    ''' One allowance or deduction amount. Its type is a String, the same kind of value that
    ''' Map_Abono_Desc_IGEFE returns.
    ''' </summary>
    Public Class LinAboDesc
        Public Property tp_abo_desc As String
        Public Property val_abo_desc As Double

        Public Sub New()

        End Sub
        Public Sub New(tpabodesc As String, valabodesc As Double)
            Me.tp_abo_desc = tpabodesc
            Me.val_abo_desc = valabodesc
        End Sub
    End Class

    ''' <summary>
    ''' One employee in a request. nif_func is an Integer, so it holds at most 2,147,483,647; any
    ''' nine-digit number fits. Contract dates are plain strings and no format is enforced here.
    ''' </summary>
    Public Class DReqFunc
        Public Property nif_func As Integer
        Public Property regime As String
        Public Property ind_nivel As Integer
        Public Property venc_base As Double
        Public Property vinculo As Integer
        Public Property categoria As String
        Public Property ativ_func As Integer
        Public Property hor_ciclo As Integer
        Public Property hor_sem_fofi As Integer
        Public Property dt_con_inicio As String
        Public Property dt_con_fim As String
        Public Property linhas As List(Of DReqLinha)
        Public Property lin_abo_desc As List(Of LinAboDesc)

        Public Sub New()
        End Sub
        ''' <summary>
        ''' All values and both lists are stored as given, with no validation.
        ''' </summary>
        Public Sub New(niffunc As Integer, regime As String, indnivel As Integer, vencbase As Double, vinculo As Integer, categoria As String, ativfunc As Integer, horciclo As Integer, horsemfofi As Integer, dtconinicio As String, dtconfim As String, linhas As List(Of DReqLinha), linabodesc As List(Of LinAboDesc))
            Me.nif_func = niffunc
            Me.regime = regime
            Me.ind_nivel = indnivel
            Me.venc_base = vencbase
            Me.vinculo = vinculo
            Me.categoria = categoria
            Me.ativ_func = ativfunc
            Me.hor_ciclo = horciclo
            Me.hor_sem_fofi = horsemfofi
            Me.dt_con_inicio = dtconinicio
            Me.dt_con_fim = dtconfim
            Me.linhas = linhas
            Me.lin_abo_desc = linabodesc
        End Sub
    End Class

    ''' <summary>
    ''' One funding request. func lists the employees it covers, and it stays Nothing unless a list
    ''' is passed or set.
    ''' </summary>
    Public Class DReqPReq
        Public Property n_req As String
        Public Property tp_req As String
        Public Property fofi As Integer
        Public Property med As String
        Public Property func As List(Of DReqFunc)

        Public Sub New()
        End Sub

        Public Sub New(nreq As String, tpreq As String, fofi As Integer, med As String, func As List(Of DReqFunc))
            Me.n_req = nreq
            Me.tp_req = tpreq
            Me.fofi = fofi
            Me.med = med
            Me.func = func
        End Sub
    End Class
End Class


End Namespace
