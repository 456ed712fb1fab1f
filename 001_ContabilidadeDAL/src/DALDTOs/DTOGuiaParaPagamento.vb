' Carries one guia ready for payment: its key, number, date text, funding source, total, payment
' text, funds request number, and amounts for funding sources 111, 242 and 123, each with _D and
' _ND variants. The constructor copies all 17 arguments into public auto-properties without
' checking them. It does not compute the total from the per-source amounts.
Namespace DALDTOs
Public Class DTOGuiaParaPagamento
    ''' <summary>
    ''' Here the date is a String, whereas DTOGuiaReceita keeps its date as a Date.
    ''' </summary>
    Public Property _PKNGuia As Integer
    Public Property _DataGuia As String
    Public Property _NGuia As Integer
    Public Property _FKFF As Integer
    Public Property _FF As String
    Public Property _ValorTotalGuia As Double
    Public Property _Pagamento As String
    Public Property _NReqFundos As Integer
    Public Property _ValorFF111 As Double
    Public Property _ValorFF242 As Double
    Public Property _ValorFF111_D As Double
    Public Property _ValorFF111_ND As Double
    Public Property _ValorFF242_D As Double
    Public Property _ValorFF242_ND As Double
    Public Property _ValorFF123 As Double
    Public Property _ValorFF123_D As Double
    Public Property _ValorFF123_ND As Double


    ''' <summary>
    ''' This is the order positional callers must follow: the 111 and 242 totals come first, then
    ''' the 111 and 242 _D/_ND pairs, and only then the 123 total with its own pair.
    ''' </summary>
    Public Sub New(PKGuia As Integer, DataGuia As String, NGuia As Integer, FKFF As Integer, FF As String, ValorTotalGuia As Double, Pagamento As String, NReqFundos As Integer, ValorFF111 As Double, ValorFF242 As Double, ValorFF111D As Double, ValorFF111ND As Double, ValorFF242D As Double, ValorFF242ND As Double, ValorFF123 As Double, ValorFF123_D As Double, ValorFF123_ND As Double)
        _PKNGuia = PKGuia
        _DataGuia = DataGuia
        _NGuia = NGuia
        _FKFF = FKFF
        _FF = FF
        _ValorTotalGuia = ValorTotalGuia
        _Pagamento = Pagamento
        _NReqFundos = NReqFundos
        _ValorFF111 = ValorFF111
        _ValorFF242 = ValorFF242
        _ValorFF111_D = ValorFF111D
        _ValorFF111_ND = ValorFF111ND
        _ValorFF242_D = ValorFF242D
        _ValorFF242_ND = ValorFF242ND
        _ValorFF123 = ValorFF123
        _ValorFF123_D = ValorFF123_D
        _ValorFF123_ND = ValorFF123_ND

    End Sub
End Class
End Namespace
