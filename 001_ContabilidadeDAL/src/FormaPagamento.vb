''' <summary>
''' Closed set of payment methods, each pairing a short name and long description with a numeric ID
''' that G maps back to its instance.
''' </summary>
Public Structure FormaPagamento
    Public Shared Cheque As FormaPagamento = New FormaPagamento("Cheque", "Pagamento por Cheque", 8)
    Public Shared TransferenciaBancaria As FormaPagamento = New FormaPagamento("TR", "Pagamento por Transferencia Bancária", 9)
    Public Shared Numerario As FormaPagamento = New FormaPagamento("Numerário", "Pagamento por Numerário", 10)

    ''' <summary>
    ''' Must come after the three fields, because shared initializers run in declaration order and
    ''' would otherwise read default values.
    ''' </summary>
    Public Shared ReadOnly Todos As FormaPagamento() = {Cheque, TransferenciaBancaria, Numerario}

    Public Property NomeReduzido As String

    Public Property NomeLongo As String

    Public Property ID As Integer

    ''' <summary>
    ''' An ID other than 8, 9 or 10 makes First throw InvalidOperationException.
    ''' </summary>
    Public Shared Function G(ByVal id As Integer) As FormaPagamento
        Return Todos.First(Function(x) x.ID = id)
    End Function

    Private Sub New(nomeReduzido As String, nomeLongo As String, id As Integer)
        Me.NomeReduzido = nomeReduzido
        Me.NomeLongo = nomeLongo
        Me.ID = id
    End Sub
End Structure
