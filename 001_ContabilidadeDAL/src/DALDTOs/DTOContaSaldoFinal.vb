' Carries one account's balance row between data access and its callers: the account code and
' description, opening debit and credit balances, period debit and credit movements, closing debit
' and credit balances, two flags and a date. An optional nested Correspondencia object holds a
' second account's code, description and opening balances for the same row. Values come in through
' the constructor, and the class does no calculation of its own.
Namespace DALDTOs
    Public Class DTOContaSaldoFinal
        Public Property _PKContaPocSaldoFinal As Integer
        Public Property _ContaPoc As String
        Public Property _DescricaoConta As String
        Public Property _SaldoInicialDebito As Double
        Public Property _SaldoInicialCredito As Double
        Public Property _ValorCredito As Double
        Public Property _ValorDebito As Double
        Public Property _SaldoFinalDebito As Double
        Public Property _SaldoFinalCredito As Double
        Public Property _RegistoManual As Boolean
        Public Property _SaldoFinalNegativo As Boolean
        Public Property _Data As DateTime
        Public Property _TemAnalitica As Boolean
        Public Property _MovCorrepondencia As Correspondencia
        Public Property _Fk_DescrCorrespSNC As Integer

        ''' <summary>
        ''' Arguments are positional, and the movement pair arrives as debit then credit, the
        ''' reverse of the property declaration order, so passing them the other way round silently
        ''' swaps the two values. _TemAnalitica has no parameter and keeps its default False until
        ''' it is assigned directly.
        ''' </summary>
        Public Sub New(ByVal PKContaPocSaldoFinal As Integer, ByVal ContaPoc As String, ByVal DescricaoConta As String, ByVal SaldoInicialDebito As Double, ByVal SaldoInicialCredito As Double, ByVal ValorDebito As Double, ByVal ValorCredito As Double, ByVal SaldoFinalDebito As Double, ByVal SaldoFinalCredito As Double, ByVal RegistoManual As Boolean, ByVal SaldoFinalNegativo As Boolean, ByVal Data As DateTime, ByVal MovCorrespondencia As Correspondencia, ByVal Fk_DescrCorrespSNC As Integer)

            _PKContaPocSaldoFinal = PKContaPocSaldoFinal
            _ContaPoc = ContaPoc
            _DescricaoConta = DescricaoConta
            _SaldoInicialDebito = SaldoInicialDebito
            _SaldoInicialCredito = SaldoInicialCredito
            _ValorCredito = ValorCredito
            _ValorDebito = ValorDebito
            _SaldoFinalDebito = SaldoFinalDebito
            _SaldoFinalCredito = SaldoFinalCredito
            _RegistoManual = RegistoManual
            _SaldoFinalNegativo = SaldoFinalNegativo
            _Data = Data
            _MovCorrepondencia = MovCorrespondencia
            _Fk_DescrCorrespSNC = Fk_DescrCorrespSNC
        End Sub


        ''' <summary>
        ''' Nested holder for a related account's code, description and opening debit and credit
        ''' balances; it has no movement or closing values.
        ''' </summary>
        Public Class Correspondencia
            Public Property ContaPoc As String
            Public Property DescricaoConta As String
            Public Property SaldoInicialDebito As Double
            Public Property SaldoInicialCredito As Double

            Public Sub New(ByVal ContaPoc As String, ByVal DescricaoConta As String, ByVal SaldoInicialDeb As Double, ByVal SaldoInicialCred As Double)
                Me.ContaPoc = ContaPoc
                Me.DescricaoConta = DescricaoConta
                Me.SaldoInicialDebito = SaldoInicialDeb
                Me.SaldoInicialCredito = SaldoInicialCred
            End Sub
        End Class

    End Class
End Namespace
