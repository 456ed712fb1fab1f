' Stands in for the other product's bank reconciliation file sent to the IGEFE service.
Namespace IgefeLIB.Models

    Public Class ReconcBancaria
        Public Property dt_ext As String
        Public Property sw As String
        Public Property sw_ver As String
        Public Property uo As String
        Public Property ano As Integer
        Public Property periodo As Integer
        Public Property linhas As List(Of Dados)

        Public Class Dados
            Public Property banco As String
            Public Property conta As String
            Public Property saldo_banco As Double
            Public Property ot_adic As Double
            Public Property ot_sub As Double
            Public Property saldo_contab As Double
            Public Property comis As Double
            Public Property iban As String
        End Class
    End Class

End Namespace
