Namespace DALDTOs
Public Class DTOOrigemCusto
    Property ContaPOC9 As String
    Property CodigoOrigemLancamento As String
    Property ValorDebito As Double
    Property ValorColuna As Double
    Property TipoCol As TipoColuna
    Property NumLancamento As Integer
    ''' <summary>
    ''' Stored as given; the constructor does not derive it from TipoColuna.
    ''' </summary>
    Property ContaRefletida As Boolean
    Property JaTratado As Boolean

    ''' <summary>
    '''  Constructor
    ''' </summary>
    ''' <param name="ContaPOC9">Conta do POC 9</param>
    ''' <param name="CodigoOrigemLanc"> Codigo da origem do lançamento</param>
    ''' <param name="ValorColuna">Valor para dividir pela contagem de numero de alunos, horas, ou percentagem</param>
    ''' <param name="TipoColuna">tipo da vaeriavel para controlar o longas de dados a utilizar para divisao, e se a conta foi refletida</param>
    Public Sub New(ContaPOC9 As String, CodigoOrigemLanc As String, ValorDebito As Double, ValorColuna As Double, TipoColuna As TipoColuna, NumLancamento As Integer, ContaRefletida As Boolean)
        Me.ContaPOC9 = ContaPOC9
        Me.CodigoOrigemLancamento = CodigoOrigemLanc
        Me.ValorDebito = ValorDebito
        Me.ValorColuna = ValorColuna
        Me.TipoCol = TipoColuna
        Me.NumLancamento = NumLancamento
        Me.ContaRefletida = ContaRefletida
        ' Every new instance starts untreated, and the constructor has no parameter to set
        ' JaTratado.
        Me.JaTratado = False
    End Sub

    ''' <summary>
    ''' Variavel que define qual o montante que exta efetivamente a ser considerado para dividor por pluridade de origens
    ''' </summary>
    Public Enum TipoColuna
        ''' <summary>
        ''' Values are implicit, so reordering members changes their integer values.
        ''' </summary>
        NumAlunos
        Horas
        Percentagem
    End Enum

End Class
End Namespace
