' Holds one revenue budget line as a plain data object: the line's key, the key, code and
' description of its revenue heading, several Double amounts and seven lists of
' DTOLancamentoContaPOC entries grouped by kind. The one constructor fills every property at once
' and does no calculation or checking, so any percentage or balance arrives already computed by
' the caller.
Imports ContabilidadeDAL.DALDTOs

Namespace DALDTOs
Public Class DTOOrcamentoReceitaLinha

    Property _PKOrcamentoReceitaValor As Integer
    Property _FKReceitaEstado As Integer
    Property _RubricaReceitaEstado As String
    Property _DescricaoReceitaEstado As String
    ''' <summary>
    ''' The amounts are Double, so sums and comparisons of these values follow binary floating-point
    ''' rounding rather than exact decimal arithmetic.
    ''' </summary>
    Property _ValorOrcamentado As Double
    Property _ValorOrcamentoInicial As Double
    Property _ValorModificacoes As Double
    Property _ValorDireitos As Double
    Property _ValorRecebimentos As Double
    Property _PercentagemRecebida As Double
    Property _SaldoFinal As Double

    ''' <summary>
    ''' The constructor stores references to the caller's lists, so later changes made through those
    ''' lists also show here, and a Nothing argument stays Nothing.
    ''' </summary>
    Property _RegistosPOCInicial As List(Of DTOLancamentoContaPOC)
    Property _RegistoPOCReforco As List(Of DTOLancamentoContaPOC)
    Property _RegistoPOCAnulacao As List(Of DTOLancamentoContaPOC)
    Property _RegistoPOCCreditosEspeciais As List(Of DTOLancamentoContaPOC)
    Property _RegistosPOCInicialParaAnulacao As List(Of DTOLancamentoContaPOC)
    Property _RegistosPOCLiquidacao As List(Of DTOLancamentoContaPOC)
    Property _RegistosPOCRecebimentos As List(Of DTOLancamentoContaPOC)

    ''' <summary>
    ''' Parameters are positional and many share a type, so swapping two Double or two list
    ''' arguments still compiles; callers must keep the declared order.
    ''' </summary>
    Public Sub New(PKOrcamentoReceitaValor As Integer, FKReceitaEstado As Integer, RubricaReceitaEstado As String, DescricaoReceitaEstado As String, ValorOrcamentado As Double, ValorOrcamentoInicial As Double, ValorModificacoes As Double,
                   ValorDireitos As Double, ValorRecebimentos As Double, PercentagemRecebida As Double, SaldoFinal As Double,
                   RegistosPOCInicial As List(Of DTOLancamentoContaPOC), RegistoPOCReforco As List(Of DTOLancamentoContaPOC), RegistoPOCAnulacao As List(Of DTOLancamentoContaPOC), RegistoPOCCreditosEspeciais As List(Of DTOLancamentoContaPOC),
                   RegistosPOCInicialParaAnulacao As List(Of DTOLancamentoContaPOC), RegistosPOCLiquidacao As List(Of DTOLancamentoContaPOC),
        RegistosPOCRecebimentos As List(Of DTOLancamentoContaPOC))
        _PKOrcamentoReceitaValor = PKOrcamentoReceitaValor
        _FKReceitaEstado = FKReceitaEstado
        _RubricaReceitaEstado = RubricaReceitaEstado
        _DescricaoReceitaEstado = DescricaoReceitaEstado
        _ValorOrcamentado = ValorOrcamentado
        _ValorOrcamentoInicial = ValorOrcamentoInicial
        _ValorModificacoes = ValorModificacoes
        _ValorDireitos = ValorDireitos
        _ValorRecebimentos = ValorRecebimentos
        _PercentagemRecebida = PercentagemRecebida
        _SaldoFinal = SaldoFinal
        _RegistosPOCInicial = RegistosPOCInicial
        _RegistoPOCReforco = RegistoPOCReforco
        _RegistoPOCAnulacao = RegistoPOCAnulacao
        _RegistoPOCCreditosEspeciais = RegistoPOCCreditosEspeciais
        _RegistosPOCInicialParaAnulacao = RegistosPOCInicialParaAnulacao
        _RegistosPOCLiquidacao = RegistosPOCLiquidacao
        _RegistosPOCRecebimentos = RegistosPOCRecebimentos
    End Sub
End Class
End Namespace
