' The revenue classification key extension GetClassifReceitaParaPOC, which MapeadorLancamentosPoc calls and no file held.
Imports System.Runtime.CompilerServices

Public Module ClassifReceitaExtensions

    ''' <summary>
    ''' The key of a revenue classification in the revenue-to-POC account maps: its first four
    ''' levels ("06.03.07.99"), or six for the ".10.xx" sub-headings the maps list apart
    ''' ("06.03.01.01.10.AE").
    ''' </summary>
    <Extension()>
    Public Function GetClassifReceitaParaPOC(rubrica As String) As String
        If rubrica.Length >= 17 AndAlso Mid(rubrica, 12, 3) = ".10" Then Return Left(rubrica, 17)
        Return Left(rubrica, 11)
    End Function

End Module
