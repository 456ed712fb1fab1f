' Holds a client's key, name, NIF and active flag as auto-properties, all set by the only
' constructor.
Namespace DALDTOs
Public Class DTOCliente

	Public Property PkCliente As Integer
	Public Property NomeCliente As String
	Public Property NIF As String
	Public Property Ativo As Boolean

	Sub New(PkCliente As Integer, NomeCliente As String, NIF As String, ativo As Boolean)
		Me.PkCliente = PkCliente
		Me.NomeCliente = NomeCliente
		Me.NIF = NIF
		Me.Ativo = ativo
	End Sub

End Class
End Namespace
