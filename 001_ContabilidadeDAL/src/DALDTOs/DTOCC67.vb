' Holds one row of column values as a plain data carrier. Eight properties read and write private
' backing fields directly, three more are auto-properties whose names start with an underscore,
' and an eleven-argument constructor fills all of them at once. Because only that constructor is
' declared, Visual Basic generates no parameterless one, so code that needs New() with no
' arguments cannot create this type.
Namespace DALDTOs
Public Class DTOCC67
	Private _PK_Coluna As Integer
	Private _NColuna As Integer
	Private _Descricao As String
	Private _Valor As Double
	Private _FK_ReceitaEstado As Integer
	Private _Classificacao_Economica As String
	Private _FK_Escola As Integer
	Private _AnoEconomico As Integer

	Public Property PK_Coluna As Integer
		Get
			Return _PK_Coluna
		End Get
		Set(value As Integer)
			_PK_Coluna = value
		End Set
	End Property
	Public Property NColuna() As Integer
		Get
			Return _NColuna
		End Get
		Set(value As Integer)
			_NColuna = value
		End Set
	End Property
	Public Property Descricao() As String
		Get
			Return _Descricao
		End Get
		Set(value As String)
			_Descricao = value
		End Set
	End Property

	Public Property Valor() As Double
		Get
			Return _Valor
		End Get
		Set(value As Double)
			_Valor = value
		End Set
	End Property

	Public Property FK_ReceitaEstado() As Integer
		Get
			Return _FK_ReceitaEstado
		End Get
		Set(value As Integer)
			_FK_ReceitaEstado = value
		End Set
	End Property

	Public Property Classificacao_Economica() As String
		Get
			Return _Classificacao_Economica
		End Get
		Set(value As String)
			_Classificacao_Economica = value
		End Set
	End Property
	Public Property FK_Escola() As Integer
		Get
			Return _FK_Escola
		End Get
		Set(value As Integer)
			_FK_Escola = value
		End Set
	End Property

	Public Property AnoEconomico() As Integer
		Get
			Return _AnoEconomico
		End Get
		Set(value As Integer)
			_AnoEconomico = value
		End Set
	End Property

	''' <summary>
	''' These three are public auto-properties despite the underscore prefix: the compiler gives
	''' each its own hidden backing field, and they can be read and written like any other property.
	''' </summary>
	Public Property _DescricaoCompleta As String
	Public Property _Ativa As Boolean
	Public Property _CodigoInternoCol6 As Integer

	''' <summary>
	''' Arguments are assigned to the fields in declaration order, bypassing the setters;
	''' ClassificacaoEconomica lands in _Classificacao_Economica.
	''' </summary>
	Sub New(PK_Coluna As Integer, NColuna As Integer, Descricao As String, Valor As Double, FK_ReceitaEstado As Integer, ClassificacaoEconomica As String, FK_Escola As Integer, AnoEconomico As Integer, DescricaoCompleta As String, Ativa As Boolean, CodigoInternoCol6 As Integer)
		_PK_Coluna = PK_Coluna
		_NColuna = NColuna
		_Descricao = Descricao
		_Valor = Valor
		_FK_ReceitaEstado = FK_ReceitaEstado
		_Classificacao_Economica = ClassificacaoEconomica
		_FK_Escola = FK_Escola
		_AnoEconomico = AnoEconomico
		_DescricaoCompleta = DescricaoCompleta
		_Ativa = Ativa
		_CodigoInternoCol6 = CodigoInternoCol6
	End Sub


End Class
End Namespace
