' Rewrites a fixed set of classification codes from "six digits, space, four characters" to the
' fully dotted form; any other value passes through unchanged.
Namespace DAL
Public Class MapClassificacoes
    Public Shared Function CheckClassifs06_11_ComSemPontos(Classif As String) As String

        Select Case Classif

            ' The last four characters become two dotted pairs, e.g. "C000" becomes "C0.00".
            Case "06.02.03 C000" : Return "06.02.03.C0.00"
            Case "06.02.03 C009" : Return "06.02.03.C0.09"
            Case "06.02.03 D0D0" : Return "06.02.03.D0.D0"
            Case "11.02.00 0000" : Return "11.02.00.00.00"
            Case "11.02.00 C009" : Return "11.02.00.C0.09"
            Case "11.02.00 D0D0" : Return "11.02.00.D0.D0"
            Case "04.03.01 4239" : Return "04.03.01.42.39"

            Case "06.02.03 D009" : Return "06.02.03.D0.09"
            Case "11.02.00 D009" : Return "11.02.00.D0.09"

            Case "06.02.03 R000" : Return "06.02.03.R0.00"

            ' Nothing compares equal to "" in Visual Basic, so a null input also returns "".
            Case ""
                Return ""

        End Select


        ' Unlisted codes, including ones already dotted, are returned as given.
        Return Classif

    End Function
End Class
End Namespace
