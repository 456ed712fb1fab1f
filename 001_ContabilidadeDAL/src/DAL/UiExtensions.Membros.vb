' Stands in for the UiExtensions members its callers use.
Namespace DAL
Partial Public Module UiExtensions

    ''' <summary>
    ''' True when the text starts with any of the beginnings.
    ''' </summary>
    Public Function StartsWithAny(ByVal texto As String, ByVal iniciais As IEnumerable(Of String)) As Boolean
        Return Global.MilaLia.Core.Extensions.StringExt.StartsWithAny(texto, iniciais)
    End Function

    ''' <summary>
    ''' Economic classification in dotted format with alínea and subalínea: "020101" (or
    ''' "02.01.01"), "A" and "0" give "02.01.01A0".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function CLEconomicaToDotFormat_C1C2C3ALSA(ByVal classificacao As String, ByVal alinea As String, ByVal subAlinea As String) As String
        Return C1C2C3ToDotFormat(classificacao) & alinea & subAlinea
    End Function

    ''' <summary>
    ''' Personnel rubric code in dotted format: "010101 01 02" gives "01.01.010102".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function RubricaPessoalToDotFormat_C1C2C3ALSA(ByVal rubrica As String) As String
        Dim codigo As String = Replace(Replace(rubrica, " ", ""), ".", "")
        Return C1C2C3ToDotFormat(codigo) & Mid(codigo, 7)
    End Function

    ''' <summary>
    ''' The first six characters of the code (dots and spaces left out) as "C1.C2.C3".
    ''' </summary>
    Private Function C1C2C3ToDotFormat(ByVal classificacao As String) As String
        Dim codigo As String = Left(Replace(Replace(classificacao, " ", ""), ".", ""), 6)
        Return Mid(codigo, 1, 2) & "." & Mid(codigo, 3, 2) & "." & Mid(codigo, 5, 2)
    End Function

    ''' <summary>
    ''' The date as dd-MM-yyyy (UtilService.ToDDMMYYYY_ComTracos).
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToDDMMYYYY_ComTracos(ByVal value As Date) As String
        Return UtilService.ToDDMMYYYY_ComTracos(value)
    End Function
End Module
End Namespace
