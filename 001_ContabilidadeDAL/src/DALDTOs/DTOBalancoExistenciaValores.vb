' Carries one stored value row: product name, account description and code, exit quantity and
' type, final average cost, value and units, a recipient, its own key, a foreign key, and two
' untyped extra slots.
Namespace DALDTOs
    Public Class DTOBalancoExistenciaValores

        Public Property _NomeProduto As String
        Public Property _DescricaoConta As String
        Public Property _QtSaida As Double
        Public Property _CustoMedioFinal As Double
        Public Property _ValorFinal As Double
        Public Property _UnidadeFinal As Double
        Public Property _ContaPOC As String
        Public Property _FK_BalancoExistencias As Integer
        Public Property _TipoSaida As String
        Public Property _PKBalancoExistenciaValor As Integer
        Public Property _Destinatario As String


        ''' <summary>
        ''' The constructor does not set these, so both start as Nothing until a caller assigns
        ''' them.
        ''' </summary>
        Public Property DadosExtra1 As Object
        Public Property DadosExtra2 As Object

        ''' <summary>
        ''' The parameters come in a different order from the properties, with TipoSaida before
        ''' FKBalancoExistencias and ContaPOC. Several parameters share String or Double, so
        ''' positional calls must follow this order, because the compiler will not catch a swap.
        ''' </summary>
        Public Sub New(PKBalancoExistenciaValor As Integer,
                      NomeProduto As String,
                      DescricaoConta As String,
                      QtSaida As Double,
                      CustoMedioFinal As Double,
                      ValorFinal As Double,
                      UnidadesFinal As Double,
                      TipoSaida As String,
                      FKBalancoExistencias As Integer,
                      ContaPOC As String,
                      Destinatario As String
                        )
            _PKBalancoExistenciaValor = PKBalancoExistenciaValor
            _NomeProduto = NomeProduto
            _DescricaoConta = DescricaoConta
            _QtSaida = QtSaida
            _CustoMedioFinal = CustoMedioFinal
            _ValorFinal = ValorFinal
            _UnidadeFinal = UnidadesFinal
            _ContaPOC = ContaPOC
            _FK_BalancoExistencias = FKBalancoExistencias
            _TipoSaida = TipoSaida
            _Destinatario = Destinatario


        End Sub

    End Class
End Namespace
