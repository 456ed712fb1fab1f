' Pairs a description text with an amount for one line of a cash-and-deposits breakdown, and
' provides fixed Portuguese description strings for the standard lines up to the overall total.
Namespace DALDTOs
Public Class DTODesagregacaoCaixa
    ''' <summary>
    ''' The constants are plain strings, and nothing here forces Descricao to be one of them.
    ''' </summary>
    Public Const DESC_CAIXA As String = "Caixa"
    Public Const DESC_DEPOSITOS_ORDEM As String = "Depósitos à ordem"
    Public Const DESC_DEPOSITOS_ORDEM_TESOURO As String = "Depósitos à ordem no Tesouro"
    Public Const DESC_DEPOSITOS_BANCARIOS_ORDEM As String = "Depósitos bancários à ordem"
    Public Const DESC_DEPOSITOS_PRAZO As String = "Depósitos a prazo"
    Public Const DESC_DEPOSITOS_CONSIGNADOS As String = "Depósitos consignados"
    Public Const DESC_DEPOSITOS_GARANTIAS_CAUCOES As String = "Depósitos de garantias e cauções"
    Public Const DESC_TOTAL_CAIXA_DEPOSITOS As String = "Total de caixa e depósitos"
    Public Property Descricao As String
    Public Property Valor As Double

    ''' <summary>
    ''' Both values are stored as given, so Descricao may be any text, including Nothing.
    ''' </summary>
    Public Sub New(Descricao As String, Valor As Double)
        Me.Descricao = Descricao
        Me.Valor = Valor
    End Sub
End Class
End Namespace
