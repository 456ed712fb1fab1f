' Maps FF codes to the form valid for a given year. Each GetFF_xxx function picks a code from the
' year and an optional three-digit Medida: a bare or Medida-suffixed three-digit code before 2021,
' and a six-digit code with a new prefix from 2021 on. Some codes exist only from 2022 or 2025 and
' return "0" for earlier years. GetFF sends an older code to the matching GetFF_xxx by its first
' three characters, and MapFFAntigas goes the other way. The remaining functions build on the
' GetFF_xxx results to produce code lists, description dictionaries, Medida extraction and checks,
' and export conversions. All members are Shared and the class holds no fields, so results depend
' only on the arguments passed.
Namespace DAL
Public Class FFService


    ''' <summary>
    ''' Before 2021, Medida 095 or 096 is appended to "111" and any other Medida gives plain "111".
    ''' From 2021 the prefix is 311, and an unknown or empty Medida falls back to "311017". Example:
    ''' GetFF_111(2024, "019") gives "311017", while GetFF_111(2025, "019") gives "311019".
    ''' </summary>
    Public Shared Function GetFF_111(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "095"
                        Return "111095"
                    Case "096"
                        Return "111096"
                    Case Else
                        Return "111"
                End Select
            Case Else
                If Medida = "019" AndAlso Ano >= 2025 Then
                    Return "311019"
                Else
                    Select Case Medida
                        Case "095"
                            Return "311095"
                        Case "096"
                            Return "311096"
                        Case Else
                            Return "311017"
                    End Select
                End If

        End Select

    End Function

    ''' <summary>
    ''' Before 2021 only Medida 017 is kept as a suffix. From 2021 the default becomes 019, so an
    ''' empty Medida gives "313019". GetMedidaFF and CheckMedidaFF rely on this default by comparing
    ''' against GetFF_113(ano, "").
    ''' </summary>
    Public Shared Function GetFF_113(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "017"
                        Return "113017"
                    Case Else
                        Return "113"
                End Select
            Case Else
                Select Case Medida
                    Case "017"
                        Return "313017"
                    Case Else
                        Return "313019"
                End Select

        End Select

    End Function


    ''' <summary>
    ''' Same shape as GetFF_113 with prefixes 119/319. GetFF_119(2020, "") is "119", GetFF_119(2022,
    ''' "") is "319019", and only "017" picks "319017".
    ''' </summary>
    Public Shared Function GetFF_119(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "017"
                        Return "119017"
                    Case Else
                        Return "119"
                End Select
            Case Else
                Select Case Medida
                    Case "017"
                        Return "319017"
                    Case Else
                        Return "319019"
                End Select

        End Select
    End Function


    ''' <summary>
    ''' From 2021 the prefix changes to 522. Medida 019, 095 and 096 are kept, and anything else,
    ''' including empty, gives "522017".
    ''' </summary>
    Public Shared Function GetFF_121(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "019"
                        Return "121019"
                    Case "095"
                        Return "121095"
                    Case "096"
                        Return "121096"
                    Case Else
                        Return "121"
                End Select

            Case Else
                Select Case Medida
                    Case "019"
                        Return "522019"
                    Case "095"
                        Return "522095"
                    Case "096"
                        Return "522096"
                    Case Else
                        Return "522017"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Three year ranges apply: before 2021 the 123 prefix, exactly 2021 the 515 prefix, and 2022
    ''' onward the 513 prefix. Example: Medida "095" gives "123095", "515095" and "513095" for 2020,
    ''' 2021 and 2022.
    ''' </summary>
    Public Shared Function GetFF_123(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "019"
                        Return "123019"
                    Case "095"
                        Return "123095"
                    Case "096"
                        Return "123096"
                    Case Else
                        Return "123"
                End Select

            Case 2021
                Select Case Medida
                    Case "019"
                        Return "515019"
                    Case "095"
                        Return "515095"
                    Case "096"
                        Return "515096"
                    Case Else
                        Return "515017"
                End Select
            Case Else
                Select Case Medida
                    Case "019"
                        Return "513019"
                    Case "095"
                        Return "513095"
                    Case "096"
                        Return "513096"
                    Case Else
                        Return "513017"
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Years before 2021 return "0" and Mes is not used. From 2021, Ano, Mes and Medida are handed
    ''' to the GetFF_123 overload in InovarServices.GLOBAL_.FFService, not to the two-argument
    ''' GetFF_123 of this class.
    ''' </summary>
    Public Shared Function GetFF_123_ExtraPessoal(Ano As Integer, Mes As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Return "0"
            Case Else
                Return InovarServices.GLOBAL_.FFService.GetFF_123(Ano, Mes, Medida)


        End Select
    End Function

    ''' <summary>
    ''' From 2021 the 541 prefix is used, and both Medida "017" and the fallback give "541017".
    ''' Before 2021, Medida 017 is not kept as a suffix and yields plain "129".
    ''' </summary>
    Public Shared Function GetFF_129(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "019"
                        Return "129019"
                    Case "095"
                        Return "129095"
                    Case "096"
                        Return "129096"
                    Case Else
                        Return "129"
                End Select

            Case Else
                Select Case Medida
                    Case "017"
                        Return "541017"
                    Case "019"
                        Return "541019"
                    Case "095"
                        Return "541095"
                    Case "096"
                        Return "541096"
                    Case Else
                        Return "541017"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Medida is required but ignored; only the year picks "153" or "353".
    ''' </summary>
    Public Shared Function GetFF_153(Ano As Integer, Medida As String) As String
        Select Case Ano
            Case < 2021
                Return "153"

            Case Else
                Return "353"

        End Select
    End Function


    ''' <summary>
    ''' Only Medida 019 is kept as a suffix. From 2021 the prefix becomes 443, with "443017" as the
    ''' fallback.
    ''' </summary>
    Public Shared Function GetFF_243(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "019"
                        Return "243019"
                    Case Else
                        Return "243"
                End Select
            Case Else
                Select Case Medida
                    Case "019"
                        Return "443019"
                    Case Else
                        Return "443017"
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Before 2021 every Medida collapses to "282". From 2021 the 482 prefix keeps 095 and 096 and
    ''' defaults to "482017".
    ''' </summary>
    Public Shared Function GetFF_282(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Return "282"

            Case Else
                Select Case Medida
                    Case "095"
                        Return "482095"
                    Case "096"
                        Return "482096"
                    Case Else
                        Return "482017"
                End Select
        End Select

    End Function


    ''' <summary>
    ''' This function and the 48B and 488 functions below return "0" before 2022. From 2022 they
    ''' return one fixed code with suffix 102, whatever the Medida.
    ''' </summary>
    Public Shared Function GetFF_483(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2022
                Return "0"
            Case Else
                Return "483102"
        End Select

    End Function

    Public Shared Function GetFF_48B(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2022
                Return "0"
            Case Else
                Return "48B102"
        End Select

    End Function
    ''' <summary>
    ''' GetFF_288 also returns codes starting with 488 from 2021, but this function returns only
    ''' "488102". MapFFAntigas has no entry for "488102", so that code maps to itself.
    ''' </summary>
    Public Shared Function GetFF_488(Ano As Integer, Medida As String) As String
        Select Case Ano
            Case < 2022
                Return "0"
            Case Else
                Return "488102"
        End Select

    End Function

    ''' <summary>
    ''' From 2021 this maps to the 488 prefix, keeping 019, 095 and 096. Before 2021 only 019 is
    ''' kept as a suffix.
    ''' </summary>
    Public Shared Function GetFF_288(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2021
                Select Case Medida
                    Case "019"
                        Return "288019"
                    Case Else
                        Return "288"
                End Select

            Case Else
                Select Case Medida
                    Case "019"
                        Return "488019"
                    Case "096"
                        Return "488096"
                    Case "095"
                        Return "488095"
                    Case Else
                        Return "488017"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns "0" before 2022. From 2022, Medida 019 gives "462019", and every other value, 017
    ''' included, gives "462017".
    ''' </summary>
    Public Shared Function GetFF_462(Ano As Integer, Optional Medida As String = "") As String
        Select Case Ano
            Case < 2022
                Return "0"
            Case Else
                Select Case Medida
                    Case "019"
                        Return "462019"
                    Case "017"
                        Return "462017"
                    Case Else
                        Return "462017"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns "0" before 2025 and "31H102" from then on; Medida is ignored.
    ''' </summary>
    Public Shared Function GetFF_31H(Ano As Integer, Medida As String) As String
        Select Case Ano
            Case < 2025
                Return "0"
            Case Else
                Return "31H102"
        End Select
    End Function

    ''' <summary>
    ''' Re-derives a stored code for the given year. A six-character FF supplies its last three
    ''' characters as Medida, and the first three characters choose the GetFF_xxx function. Example:
    ''' GetFF("123095", 2022) calls GetFF_123(2022, "095") and gives "513095", while GetFF("123",
    ''' 2022) has an empty Medida and gives "513017". Prefixes not listed, such as 311 or 513, are
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function GetFF(FF As String, Ano As Integer) As String
        Dim cMedida As String = If(FF.Length = 6, Right(FF, 3), "")
        Select Case Left(FF, 3)
            Case "111"
                Return GetFF_111(Ano, cMedida)
            Case "113"
                Return GetFF_113(Ano, cMedida)
            Case "119"
                Return GetFF_119(Ano, cMedida)
            Case "121"
                Return GetFF_121(Ano, cMedida)
            Case "123"
                Return GetFF_123(Ano, cMedida)
            Case "129"
                Return GetFF_129(Ano, cMedida)
            Case "243"
                Return GetFF_243(Ano, cMedida)
            Case "282"
                Return GetFF_282(Ano, cMedida)
            Case "288"
                Return GetFF_288(Ano, cMedida)
            ' Example: "515019" with Ano 2022 becomes "513019", and with Ano 2020 becomes
            ' "123019".
            Case "515" 'a tratar como ff_123
                Return GetFF_123(Ano, cMedida)
            Case Else
                Return FF
        End Select

    End Function

    ''' <summary>
    ''' Turns a code from 2021 onward back into its pre-2021 form. Several new codes map to the same
    ''' old one; for example, "515017" and "513017" both give "123", so passing the result to GetFF
    ''' does not always restore the input. Codes not listed, such as "488102" or codes already in
    ''' the old form, are returned as given.
    ''' </summary>
    Public Shared Function MapFFAntigas(FFNova As String) As String
        Select Case FFNova
            Case "311017"
                Return "111"
            Case "311095"
                Return "111095"
            Case "311096"
                Return "111096"
            Case "313019"
                Return "113"
            Case "313017"
                Return "113017"
            Case "319019"
                Return "119"
            Case "319017"
                Return "119017"
            Case "522017"
                Return "121"
            Case "522019"
                Return "121019"
            Case "522095"
                Return "121095"
            Case "522096"
                Return "121096"
            Case "515017"
                Return "123"
            Case "515019"
                Return "123019"
            Case "515095"
                Return "123"
            Case "515096"
                Return "123096"
            Case "513017"
                Return "123"
            Case "513019"
                Return "123019"
            Case "513095"
                Return "123"
            Case "513096"
                Return "123096"
            Case "541017"
                Return "129"
            Case "541019"
                Return "129019"
            Case "541095"
                Return "129095"
            Case "541096"
                Return "129096"
            Case "443017"
                Return "243"
            Case "443019"
                Return "243019"
            Case "482017"
                Return "282"
            Case "488017"
                Return "288"
            Case "488019"
                Return "288019"
            Case "488096"
                Return "288"
            Case "488095"
                Return "288"

            Case Else
                Return FFNova
        End Select


    End Function

    ''' <summary>
    ''' Lists the year's 111 codes for an empty Medida, 095 and 096. Example:
    ''' {"111","111095","111096"} for 2020 and {"311017","311095","311096"} for 2022.
    ''' </summary>
    Public Shared Function GetAllFF_111(Ano As Integer) As List(Of String)
        Dim lst As New List(Of String)({GetFF_111(Ano, ""), GetFF_111(Ano, "095"), GetFF_111(Ano, "096")})
        Return lst
    End Function

    ''' <summary>
    ''' Builds the same three-element list as GetAllFF_111.
    ''' </summary>
    Public Shared Function GetAllFF_S111(Ano As Integer) As List(Of String)
        Dim lst As New List(Of String)({GetFF_111(Ano, ""), GetFF_111(Ano, "095"), GetFF_111(Ano, "096")})
        Return lst
    End Function


    ''' <summary>
    ''' Resolves the Medida of a code in a fixed order. Years before 2020 yield an empty string, and
    ''' six-character codes yield their last three characters. Shorter codes are checked for known
    ''' suffixes, then compared with the year's default 119 and 113 codes, which carry 019. Anything
    ''' else is taken as 017.
    ''' </summary>
    Public Shared Function GetMedidaFF(Ano As Integer, FF As String) As String

        If Ano < 2020 Then Return ""

        If (FF.Length = 6) Then Return Right(FF, 3)

        Select Case True
            Case FF.EndsWith("019")
                Return "019"
            Case FF.EndsWith("095")
                Return "095"
            Case FF.EndsWith("096")
                Return "096"
            Case FF.EndsWith("102")
                Return "102"

            ' Example: for 2020, FF "119" equals GetFF_119(2020, "") and gives "019", while "111"
            ' reaches the fallback and gives "017".
            Case (FF = GetFF_119(Ano, ""))
                Return "019"
            Case (FF = GetFF_113(Ano, ""))
                Return "019"
            Case Else
                Return "017"
        End Select

    End Function

    ''' <summary>
    ''' Numeric form of GetMedidaFF: "095" becomes 95. The empty string returned for years before
    ''' 2020 is not numeric, so those years give 0.
    ''' </summary>
    Public Shared Function GetMedidaNumeroFF(Ano As Integer, FF As String) As Integer

        Dim cMedida As String = GetMedidaFF(Ano, FF)

        If Not IsNumeric(cMedida) Then Return 0
        Return CInt(cMedida)

    End Function

    ''' <summary>
    ''' Builds a lookup from each code valid for AnoEconomico to its description. Entries are
    ''' written through the indexer, so when two calls yield the same code, the later text replaces
    ''' the earlier without error. For 2020, GetFF_111 with "" and with "019" both give "111" and
    ''' share one entry. Before 2022 both GetFF_462 calls return "0", so the dictionary then holds a
    ''' "0" key with the FEAGA text.
    ''' </summary>
    Public Shared Function GetDicFFDescricao(AnoEconomico As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        dic(FFService.GetFF_111(AnoEconomico, "")) = "Ri não afectas a projectos cofinanciados"
        dic(FFService.GetFF_111(AnoEconomico, "019")) = "Ri não afectas a projectos cofinanciados"
        dic(FFService.GetFF_111(AnoEconomico, "095")) = "Ri não afectas a projectos cofinanciados"
        dic(FFService.GetFF_111(AnoEconomico, "096")) = "Ri não afectas a projectos cofinanciados"
        dic(FFService.GetFF_153(AnoEconomico, "")) = "Ri afectas a projectos cofinanciados - fse"
        dic(FFService.GetFF_119(AnoEconomico, "")) = "Transferências de ri entre organismos"
        dic(FFService.GetFF_119(AnoEconomico, "017")) = "Transferências de ri entre organismos"
        dic(FFService.GetFF_121(AnoEconomico, "")) = "Saldos de receitas próprias transitados - com outras origens"
        dic(FFService.GetFF_121(AnoEconomico, "019")) = "saldos de receitas próprias transitados - com outras origens"
        dic(FFService.GetFF_121(AnoEconomico, "095")) = "saldos de receitas próprias transitados - com outras origens"
        dic(FFService.GetFF_121(AnoEconomico, "096")) = "Saldos de receitas próprias transitados - com outras origens"
        dic(FFService.GetFF_123(AnoEconomico, "")) = "Receitas próprias do ano - com possibilidade de transição"
        dic(FFService.GetFF_123(AnoEconomico, "019")) = "Receitas próprias do ano - com possibilidade de transição"
        dic(FFService.GetFF_123(AnoEconomico, "095")) = "Receitas próprias do ano - com possibilidade de transição"
        dic(FFService.GetFF_123(AnoEconomico, "096")) = "Receitas próprias do ano - com possibilidade de transição"
        dic(FFService.GetFF_129(AnoEconomico, "")) = "Transferências de rp entre organismos"
        dic(FFService.GetFF_129(AnoEconomico, "019")) = "Transferências de rp entre organismos"
        dic(FFService.GetFF_129(AnoEconomico, "095")) = "Transferências de rp entre organismos"
        dic(FFService.GetFF_129(AnoEconomico, "096")) = "Transferências de rp entre organismos"
        dic(FFService.GetFF_243(AnoEconomico, "")) = "Fundo social europeu - po capital humano"
        dic(FFService.GetFF_243(AnoEconomico, "019")) = "Fundo social europeu - po capital humano"
        dic(FFService.GetFF_282(AnoEconomico, "")) = "Outros"
        dic(FFService.GetFF_288(AnoEconomico, "")) = "Saldos de fundos europeus"
        dic(FFService.GetFF_288(AnoEconomico, "019")) = "Saldos de fundos europeus"
        dic(FFService.GetFF_113(AnoEconomico, "")) = "Saldos de ri não afetas a projetos cofinanciados"
        dic(FFService.GetFF_113(AnoEconomico, "017")) = "Saldos de ri não afetas a projetos cofinanciados"
        ' This key is written literally, so it is present for every year, whereas GetFF_483 gives
        ' "0" before 2022.
        dic("483102") = "Instrumento de Recuperação e Resiliência"
        dic(FFService.GetFF_462(AnoEconomico, "017")) = "FEAGA"
        dic(FFService.GetFF_462(AnoEconomico, "019")) = "FEAGA"
        Return dic
    End Function

    ''' <summary>
    ''' Groups the year's default codes under the fixed keys RP, RG and UE, plus some literal
    ''' six-digit codes added for any year. When apenas3digitos is set, each list keeps only the
    ''' first three characters and duplicates are kept. Example: RG for 2022 is
    ''' {"311017","313019","319019","311096"}, reduced to {"311","313","319","311"}.
    ''' </summary>
    Public Shared Function GetDcCodigoListaFonteFinanciamento(anoEconomico As Integer, apenas3digitos As Boolean) As Dictionary(Of String, List(Of String))

        Dim dc As New Dictionary(Of String, List(Of String))
        Dim lstRP As List(Of String) = {GetFF_121(anoEconomico, ""), GetFF_123(anoEconomico, ""), GetFF_129(anoEconomico, "")}.ToList
        Dim lstRG As List(Of String) = {GetFF_111(anoEconomico, ""), GetFF_113(anoEconomico, ""), GetFF_119(anoEconomico, ""), "311096"}.ToList
        Dim lstUE As List(Of String) = {GetFF_243(anoEconomico, ""), GetFF_282(anoEconomico, ""), GetFF_288(anoEconomico, ""), "486096", "483102", "48B102"}.ToList
        ' The GetFF_462 code is added only from 2023, although that function already yields
        ' "462017" for 2022.
        If anoEconomico >= 2023 Then lstUE.Add(FFService.GetFF_462(anoEconomico, ""))
        If apenas3digitos Then
            lstRP = GetLstFF3digitos(lstRP)
            lstRG = GetLstFF3digitos(lstRG)
            lstUE = GetLstFF3digitos(lstUE)
        End If
        dc.Add("RP", lstRP)
        dc.Add("RG", lstRG)
        dc.Add("UE", lstUE)

        Return dc
    End Function

    ''' <summary>
    ''' Left returns the whole string when it is shorter than three characters, so a "0" code stays
    ''' "0". The output keeps the input's order and length.
    ''' </summary>
    Private Shared Function GetLstFF3digitos(LstFF As List(Of String)) As List(Of String)
        Dim lst As New List(Of String)
        For Each ff In LstFF
            lst.Add(Left(ff, 3))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Returns FF unchanged; Ano is not used.
    ''' </summary>
    Public Shared Function GetConversaoFFParaExp(FF As String, Ano As Integer) As String
        Return FF
    End Function

    ''' <summary>
    ''' From 2023, codes starting with 48B have that text replaced by 480, e.g. "48B102" becomes
    ''' "480102". Earlier years and other codes pass through unchanged. Replace acts on every
    ''' occurrence of "48B", not only the prefix.
    ''' </summary>
    Public Shared Function GetConversaoFFParaXml(ano As Integer, ff As String) As String

        If ano < 2023 Then Return ff
        If Not ff.StartsWith("48B") Then Return ff

        Return ff.Replace("48B", "480")

    End Function
    ''' <summary>
    ''' Checks that Medida matches the one the code implies. Cases are tested in order and the first
    ''' match wins: explicit 019, 095 or 096 suffixes, then the year's default 119 and 113 codes
    ''' (019), then the year's 483, 48B, 488 and 31H codes (102), and otherwise 017. Example:
    ''' "313019" with Medida "019" is True by its suffix, and "482017" with "017" is True by the
    ''' fallback.
    ''' </summary>
    Public Shared Function CheckMedidaFF(FF As String, Medida As String, ano As Integer) As Boolean
        Select Case True
            Case FF.EndsWith("019")
                If Medida <> "019" Then Return False
            Case FF.EndsWith("095")
                If Medida <> "095" Then Return False
            Case FF.EndsWith("096")
                If Medida <> "096" Then Return False
            Case FF = GetFF_119(ano, "")
                If Medida <> "019" Then Return False
            Case FF = GetFF_113(ano, "")
                If Medida <> "019" Then Return False
            ' For 2022, this case compares FF with "483102", "48B102" and "488102", while
            ' GetFF_31H gives "0" until 2025.
            Case FF = GetFF_483(ano, "") OrElse FF = GetFF_48B(ano, "") OrElse FF = GetFF_488(ano, "") OrElse FF = GetFF_31H(ano, "")
                If Medida <> "102" Then Return False
            Case Else
                If Medida <> "017" Then Return False
        End Select
        Return True
    End Function


End Class
End Namespace
