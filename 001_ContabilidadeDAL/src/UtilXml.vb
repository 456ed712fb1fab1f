' Formats values as text for XML fields and strips namespace declarations from XElement trees. The
' padding functions grow a string to a width or by a count but never shorten it. The decimal
' functions read the locale separators from DAL.UtilService and normalise a number to exactly two
' decimals with a fixed output separator.
Imports System.Xml.Linq

''' <remarks>Helper para tratamento de ficheiros Xml</remarks>
Public Module UtilXml
    ''' <summary>
    ''' Used by FormataData, which pads month and day: month 3 and day 7 give "&lt;year&gt;-03-07".
    ''' </summary>
    Private dateMask As String = "{0}-{1}-{2}"

    Public Function ConvertBooleanParaTexto(valor As Boolean) As String
        Return If(valor = True, "true", "false")
    End Function

    Public Function FormataData(valor As Date) As String
        Return String.Format(dateMask, valor.Year, If(valor.Month < 10, "0", "") & valor.Month, If(valor.Day < 10, "0", "") & valor.Day)
    End Function

    Public Function ColocaZerosAEsquerda(Valor As String, TamanhoCampo As Integer) As String
        Dim Cont As Integer

        ' Runs TamanhoCampo minus the current length times: "42" with width 5 gives "00042". A
        ' longer value is returned unchanged, not truncated.
        For Cont = Len(Valor) To TamanhoCampo - 1
            Valor = "0" & Valor
        Next Cont

        Return Valor
    End Function

    Public Function ColocaZerosADireita(Valor As String, NumeroZeros As Integer) As String
        Dim Cont As Integer

        ' Appends exactly NumeroZeros zeros whatever the length, unlike ColocaZerosADireita_V2,
        ' which pads up to a width.
        For Cont = 1 To NumeroZeros
            Valor = Valor & "0"
        Next Cont

        Return Valor
    End Function

    Public Function ColocaZerosADireita_V2(Valor As String, TamanhoCampo As Integer) As String
        Dim Cont As Integer

        For Cont = Len(Valor) To TamanhoCampo - 1
            Valor = Valor & "0"
        Next Cont
        Return Valor
    End Function

    Public Function InsereEspacos(NumEspacos As Integer, Texto As String) As String
        Dim cont As Integer

        ' Zero or a negative count leaves Texto unchanged.
        For cont = 1 To NumEspacos
            Texto = Texto & " "
        Next

        Return Texto
    End Function

    Public Function ColocaZerosNasCasasDecimais(Valor As String) As String
        Dim ValorArray() As String
        Dim Separador As String = DAL.UtilService.DaCaracterSeparadorDecimal
        Dim SeparadorMilhar As String = DAL.UtilService.DaCaracterSeparadorCentenas

        ' With "," as decimal and "." as thousands separator, "1.234,5" gives "1234.50" and
        ' "3,456" gives "3.45", since extra decimals are cut, not rounded. Without a separator
        ' ".00" is appended, and the output always uses ".".
        ValorArray = Split(Valor, Separador)
        If UBound(ValorArray) <> 0 Then
            Select Case Len(ValorArray(1))
                Case 1
                    Return Replace(ValorArray(0), SeparadorMilhar, "") & "." & ValorArray(1) & "0"
                Case 2
                    Return Replace(ValorArray(0), SeparadorMilhar, "") & "." & ValorArray(1)
                Case Else
                    Return Replace(ValorArray(0), SeparadorMilhar, "") & "." & Mid(ValorArray(1), 1, 2)
            End Select
        Else
            Return Replace(Valor, SeparadorMilhar, "") & ".00"
        End If
    End Function

    Public Function ColocaZerosNasCasasDecimaisComVirgula(Valor As String) As String
        Dim ValorArray() As String
        Dim Separador As String = DAL.UtilService.DaCaracterSeparadorDecimal
        Dim SeparadorMilhar As String = DAL.UtilService.DaCaracterSeparadorCentenas

        ValorArray = Split(Valor, Separador)
        If UBound(ValorArray) <> 0 Then
            Select Case Len(ValorArray(1))
                Case 1
                    ' Same rules as ColocaZerosNasCasasDecimais, but the output uses "," as the
                    ' decimal mark.
                    Return Replace(ValorArray(0), SeparadorMilhar, "") & "," & ValorArray(1) & "0"
                Case 2
                    Return Replace(ValorArray(0), SeparadorMilhar, "") & "," & ValorArray(1)
                Case Else
                    Return Replace(ValorArray(0), SeparadorMilhar, "") & "," & Mid(ValorArray(1), 1, 2)
            End Select
        Else
            Return Replace(Valor, SeparadorMilhar, "") & ",00"
        End If
    End Function

    ''' <summary>Removes from the Xml element the namespace declarations of its own namespace.</summary>
    ''' <param name="el">the Xml element to clean.</param>
    ''' <returns>the same Xml element, without the declarations of its own namespace.</returns>
    Public Function CleanUpNS(el As XElement) As XElement
        ' Walks backwards and saves PreviousAttribute before Remove, because a removed attribute
        ' no longer links to its siblings.
        Dim att As XAttribute = el.LastAttribute
        While att IsNot Nothing
            Dim prevAttr As XAttribute = att.PreviousAttribute
            ' Only declarations of the element's own namespace are removed; declarations of other
            ' prefixes stay.
            If (att.IsNamespaceDeclaration AndAlso el.Name.NamespaceName = att.Value) Then
                att.Remove()
            End If
            att = prevAttr
        End While
        Return el
    End Function

    ''' <summary>
    ''' Elements with children are rebuilt under their local name and rebuilt recursively. Leaf
    ''' elements keep their qualified name and lose only their namespace declarations, unless their
    ''' name equals RootNode.
    ''' </summary>
    Public Function RemoveAllNamespaces(element As XElement, RootNode As String) As XElement
        If (element.HasElements) Then
            Dim xElement_Renamed As XElement = RemoveAllNamespaces(New XElement(element.Name.LocalName, element.Attributes), RootNode)
            xElement_Renamed.Add(element.Elements().Select(Function(el) RemoveAllNamespaces(el, RootNode)))
            Return xElement_Renamed
        Else
            If element.Name <> RootNode Then
                element.ReplaceAttributes(
                element.Attributes().
                Where(Function(attr) (attr.IsNamespaceDeclaration = False)))
            End If

            Return element
        End If
    End Function

End Module
