' Stands in for the UtilService members its callers use that the first commit does not hold.
Namespace DAL
Partial Public Class UtilService

    ''' <summary>
    ''' An economic classification as the plan of accounts indexes it (PlanoDeContas.ControiDados):
    ''' without spaces and upper-cased, so " 04.08.02 b0 00" gives "04.08.02B000".
    ''' </summary>
    Public Shared Function ClassificacaoTratada(Classificacao As String) As String
        Return UCase(Replace(If(Classificacao, ""), " ", ""))
    End Function

End Class
End Namespace
