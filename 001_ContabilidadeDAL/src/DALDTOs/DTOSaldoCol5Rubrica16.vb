' Holds, for one FF code, an initial balance, a rubrica 16 balance, their difference and an
' SIposseTesouro figure, all filled by the one constructor.
Namespace DALDTOs
    Public Class DTOSaldoCol5Rubrica16
        Public Property FF As String
        Public Property SaldoInicial As Double
        Public Property SaldoRub16 As Double
        Public Property Diferenca As Double
        Public Property SIposseTesouro As Double

        Public Sub New(ByVal ff As String, ByVal saldoInicial As Double, ByVal saldoRub16 As Double, ByVal diferenca As Double, ByVal siPosseTesouro As Double)
            ' The parameters differ from the properties only by case, so the Me. prefix is what
            ' assigns the property rather than the parameter itself.
            Me.FF = ff
            Me.SaldoInicial = saldoInicial
            Me.SaldoRub16 = saldoRub16
            ' Diferenca is stored as given and is not computed from SaldoInicial and SaldoRub16,
            ' so the caller keeps the three consistent.
            Me.Diferenca = diferenca
            Me.SIposseTesouro = siPosseTesouro
        End Sub
    End Class
End Namespace
