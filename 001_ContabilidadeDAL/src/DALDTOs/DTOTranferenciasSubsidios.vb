' Carries one supplier row as plain settable properties: a supplier key and name, a Medida text
' and a Decimal Valor, all set by the constructor.
Namespace DALDTOs
    Public Class DTOTranferenciasSubsidios


        Public Property NomeFornecedor As String
        Public Property Valor As Decimal

        Public Property FkFornecedor As Integer
        Public Property Medida As String

        ''' <summary>
        ''' The IdFornecedor argument is stored in FkFornecedor, and arguments come in the order
        ''' key, name, Medida, Valor.
        ''' </summary>
        Public Sub New(IdFornecedor As Integer, NomeFornecedor As String, Medida As String, Valor As Decimal)
            Me.FkFornecedor = IdFornecedor
            Me.NomeFornecedor = NomeFornecedor
            Me.Medida = Medida
            Me.Valor = Valor
        End Sub
    End Class
End Namespace
