' Holds one initial-balance value for a year: amounts, FF, activity, type and account code and
' description, with its own key and a parent key. A parameterless constructor allows filling
' properties one at a time. A nested InfoDescontoVencimento groups a description, rubrica and FF.
Namespace DALDTOs
    Public Class DTOSaldosIniciais

        Public Property AnoEconomico As Integer
        Public Property Fk_SaldoInicial As Integer
        Public Property Valor As Double
        Public Property FF As String
        Public Property Atividade As String
        Public Property Tipo As String
        Public Property DescricaoConta As String
        Public Property CodigoConta As String
        Public Property ValorAmortizacao As Double
        Public Property PkSaldoInicialValor As Integer

        ''' <summary>
        ''' Leaves every string Nothing and every number 0 until properties are set.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The argument order differs from the property order: the row key comes first and Tipo
        ''' last. CodConta fills CodigoConta, and FkSaldoInicial fills Fk_SaldoInicial.
        ''' </summary>
        Public Sub New(ByVal PkSaldoInicialValor As Integer, ByVal AnoEconomico As Integer, ByVal FkSaldoInicial As Integer, ByVal Valor As Double, ByVal FF As String,
                       ByVal Atividade As String, ByVal DescricaoConta As String, ByVal CodConta As String, ByVal ValorAmortizacao As Double, ByVal Tipo As String)
            ' Parameters that share a property's name shadow it, so Me. is required on the left
            ' side.
            Me.AnoEconomico = AnoEconomico
            Me.Fk_SaldoInicial = FkSaldoInicial
            Me.Valor = Valor
            Me.FF = FF
            Me.Atividade = Atividade
            Me.Tipo = Tipo
            Me.DescricaoConta = DescricaoConta
            Me.CodigoConta = CodConta
            Me.ValorAmortizacao = ValorAmortizacao
            Me.PkSaldoInicialValor = PkSaldoInicialValor
        End Sub


        ''' <summary>
        ''' Nested type, referenced from outside as DTOSaldosIniciais.InfoDescontoVencimento. It
        ''' shares no data with the outer instance.
        ''' </summary>
        Public Class InfoDescontoVencimento
            Public Property Descricao As String
            Public Property Rubrica As String
            Public Property FF As String

            Public Sub New(Descricao As String, Rubrica As String, FF As String)
                Me.Descricao = Descricao
                Me.Rubrica = Rubrica
                Me.FF = FF
            End Sub
        End Class
    End Class
End Namespace
