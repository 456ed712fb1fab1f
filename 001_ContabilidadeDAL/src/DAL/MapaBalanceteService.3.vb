' Maps an account code starting with "9" to its equivalent code for one fiscal period, returning
' an empty string when no equivalence applies.
Namespace DAL
Partial Public Class MapaBalanceteService

    Private Function GetEquivalenciaConta9(AnoEconomico As Integer, Mes As Integer, Conta As String) As String
        Dim ContaRetorno As String = ""
        If Left(Conta, 1) <> "9" Then Return ""

        ' Only fiscal year 2018, month 9 has mappings, e.g. "951031" becomes "9510311"; other
        ' periods or codes keep the empty result.
        If AnoEconomico = 2018 And Mes = 9 Then
            If Conta = "951031" Then
                ContaRetorno = "9510311"
            ElseIf Conta = "951041" Then
                ContaRetorno = "9510411"
            End If
        End If

        Return ContaRetorno

    End Function

End Class
End Namespace
