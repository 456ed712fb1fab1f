' Holds a PK_ClEc record: Classif and Descricao are backed by private fields, and _ClassifAlinea
' and _ClassifSubAlinea are public auto-properties. The single constructor fills all of them.
Namespace DALDTOs

Public Class DtoClEc_Produto
	Private _PK_ClEc As Integer
	Private _Classif As String
	Private _Descricao As String


	Public Property PK_ClEc As Integer
		Get
			Return _PK_ClEc
		End Get
		Set(value As Integer)
			_PK_ClEc = value
		End Set
	End Property
	Public Property _ClassifAlinea As String
	Public Property _ClassifSubAlinea As String
	Public Property Classif As String
		Get
			Return _Classif
		End Get
		Set(value As String)
			_Classif = value
		End Set
	End Property
	Public Property Descricao As String
		Get
			Return _Descricao
		End Get
		Set(value As String)
			_Descricao = value
		End Set
	End Property


	''' <summary>
	''' The argument order differs from the declaration order: Classif and Descricao come before the
	''' two Alinea values.
	''' </summary>
	Sub New(PK_ClEc As Integer, Classif As String, Descricao As String, ClassifAlinea As String, ClassifSubAlinea As String)
		_PK_ClEc = PK_ClEc
		_Classif = Classif
		_Descricao = Descricao
		_ClassifAlinea = ClassifAlinea
		_ClassifSubAlinea = ClassifSubAlinea
	End Sub

End Class
End Namespace
