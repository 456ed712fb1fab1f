' Holds a ColunaCaixa record of key, number and description, each exposed through a property over
' a private field. The values are set first by the three-argument constructor, and because it is
' the only constructor, no parameterless creation is possible.
Namespace DALDTOs
Public Class DTOColunaCaixa
	Private _PK_ColunaCaixa As Integer
	Private _Num_ColunaCaixa As Integer
	Private _Descricao_ColunaCaixa As String

	Public Property PK_ColunaCaixa As Integer
		Get
			Return _PK_ColunaCaixa
		End Get
		Set(value As Integer)
			_PK_ColunaCaixa = value
		End Set
	End Property
	Public Property Num_ColunaCaixa() As Integer
		Get
			Return _Num_ColunaCaixa
		End Get
		Set(value As Integer)
			_Num_ColunaCaixa = value
		End Set
	End Property
	Public Property Descricao_ColunaCaixa() As String
		Get
			Return _Descricao_ColunaCaixa
		End Get
		Set(value As String)
			_Descricao_ColunaCaixa = value
		End Set
	End Property

	Sub New(PKColunaCaixa As Integer, NumColunaCaixa As Integer, DescricaoColunaCaixa As String)
		_PK_ColunaCaixa = PKColunaCaixa
		_Num_ColunaCaixa = NumColunaCaixa
		_Descricao_ColunaCaixa = DescricaoColunaCaixa
	End Sub

End Class
End Namespace
