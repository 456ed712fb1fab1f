Namespace DALDTOs

    ''' <summary>
    ''' One movement line of a product's inventory card. The constructor fills every property, and
    ''' the class has no parameterless constructor.
    ''' </summary>
    Public Class DTOFichaInventario
        ''' <summary>
        ''' Carries one inventory-card row as plain auto-properties that the constructor sets in one
        ''' pass. Nothing here computes or checks a value, so stock quantity, average cost, total
        ''' and price variation must already be derived by whoever builds the row.
        ''' </summary>
        Public Property _FKProduto As Integer
        ''' <summary>
        ''' Both the entry group (unit price, entry value and quantity) and the exit group (exit
        ''' quantity, type and value) are stored whatever this flag holds; the unused group is not
        ''' cleared.
        ''' </summary>
        Public Property _MovimentoEntrada As Boolean
        Public Property _DataMovimento As Date
        Public Property _NumeroDocumento As String
        Public Property _NumeroFornecedor As String
        Public Property _NomeFornecedor As String
        Public Property _PrecoUnitarioEntrada As Double
        Public Property _ValorEntrada As Double
        Public Property _QuantidadeEntrada As Double
        Public Property _QuantidadeSaida As Double
        Public Property _TipoSaida As String
        Public Property _ValorSaida As Double
        Public Property _QuantidadeEmStock As Double
        Public Property _CustoMedio As Double
        Public Property _TotalFinal As Double
        ''' <summary>
        ''' Kept as text, not a number, so no arithmetic is done on it here.
        ''' </summary>
        Public Property _VariacaoPreco As String
        Public Property _SaidaManual As Boolean
        ''' <summary>
        ''' These three keys are stored exactly as passed; a zero is kept as zero and not replaced
        ''' or rejected.
        ''' </summary>
        Public Property _FKSaidaProduto As Integer
        Public Property _FKProdutoExistencia As Integer
        Public Property _FKProdutoExistenciaFinal As Integer
        Public Property _Conta As String
        ''' <summary>
        ''' The parameters are not in property order. quantidadeEmStok comes right after fornecedor,
        ''' and qntSaida comes after varPreco, so positional callers must follow this list.
        ''' idsaidaproduto fills _FKSaidaProduto.
        ''' </summary>
        Public Sub New(FKProduto As Integer, MovimentoEntrada As Boolean, data As Date, numeroDocumento As String, numeroFornecedor As String, fornecedor As String, quantidadeEmStok As Double, precoUnitarioEntrada As Double, valorEntrada As Double, quantidadeEntrada As Double, tipoSaida As String, valorsaida As Double, custoMedio As Double, total As Double, varPreco As String, qntSaida As Double, saidamanual As Boolean, idsaidaproduto As Integer, FKProdutoExistencia As Integer, FKProdutoExistenciaFinal As Integer, Conta As String)
            ' Each of the 21 parameters is assigned to exactly one property. The assignments
            ' follow property order rather than parameter order, so check this block when adding a
            ' field.
            _FKProduto = FKProduto
            _MovimentoEntrada = MovimentoEntrada
            _DataMovimento = data
            _NumeroDocumento = numeroDocumento
            _NumeroFornecedor = numeroFornecedor
            _NomeFornecedor = fornecedor
            _PrecoUnitarioEntrada = precoUnitarioEntrada
            _ValorEntrada = valorEntrada
            _QuantidadeEntrada = quantidadeEntrada
            _TipoSaida = tipoSaida
            _ValorSaida = valorsaida
            _QuantidadeEmStock = quantidadeEmStok
            _CustoMedio = custoMedio
            _TotalFinal = total
            _VariacaoPreco = varPreco
            _QuantidadeSaida = qntSaida
            _SaidaManual = saidamanual
            _FKSaidaProduto = idsaidaproduto
            _FKProdutoExistencia = FKProdutoExistencia
            _FKProdutoExistenciaFinal = FKProdutoExistenciaFinal
            _Conta = Conta
        End Sub
    End Class
End Namespace
