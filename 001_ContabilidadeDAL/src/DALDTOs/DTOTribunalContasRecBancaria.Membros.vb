' Stands in for the DTOTribunalContasRecBancaria members the reconciliation file (m1000148) reads.
Namespace DALDTOs
Partial Public Class DTOTribunalContasRecBancaria
    Public Property Conta_Identificacao_Bancaria As String

    ''' <summary>
    ''' The bank identification number (NIB) of the row.
    ''' </summary>
    Public Property Numero_Identificacao_Bancaria As String
        Get
            Return NIB_Banco
        End Get
        Set(value As String)
            NIB_Banco = value
        End Set
    End Property

    Public Property Saldo_Inicio_Ano As Double
    Public Property Recebimentos As Double
    Public Property Pagamentos As Double
    Public Property Saldo_Final_Periodo As Double
End Class
End Namespace
