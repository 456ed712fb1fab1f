' Holds one PK_Rubrica record: six properties over private fields, two public auto-properties
' named with a leading underscore, and a nullable ValorPosseTesouro. One nine-argument constructor
' sets all of them.
Namespace DALDTOs
Public Class DTOColunas
	Private _PK_Rubrica As Integer
	Private _Descricao As String
	Private _Abreviatura_Rubrica As String
	Private _Classificacao_Economica As String
	Private _Valor As Double
	Private _Coluna As Integer

	Public Property PK_Rubrica As Integer
		Get
			Return _PK_Rubrica
		End Get
		Set(value As Integer)
			_PK_Rubrica = value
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
	Public Property Abreviatura_Rubrica() As String
		Get
			Return _Abreviatura_Rubrica
		End Get
		Set(value As String)
			_Abreviatura_Rubrica = value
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


	Public Property Valor() As Double
		Get
			Return _Valor
		End Get
		Set(value As Double)
			_Valor = value
		End Set
	End Property

	Public Property Coluna() As Integer
		Get
			Return _Coluna
		End Get
		Set(value As Integer)
			_Coluna = value
		End Set
	End Property

	Public Property _FF As String
	Public Property _DescricaoCompleta As String

	''' <summary>
	''' Double? lets callers tell a missing value (HasValue False) from a real zero, which Valor, as
	''' a plain Double, cannot do.
	''' </summary>
	Public Property ValorPosseTesouro As Double?

	''' <summary>
	''' Parameters map to fields by position: AbreviaturaRubrica and ClassificacaoEconomica feed the
	''' underscored names, and valorPosseTesouro is stored through Me because it shares the
	''' property's name.
	''' </summary>
	Sub New(PK_Rubrica As Integer, Descricao As String, AbreviaturaRubrica As String, ClassificacaoEconomica As String, Valor As Double, Coluna As Integer, FF As String, DescricaoCompleta As String, valorPosseTesouro As Double?)
		_PK_Rubrica = PK_Rubrica
		_Descricao = Descricao
		_Abreviatura_Rubrica = AbreviaturaRubrica
		_Classificacao_Economica = ClassificacaoEconomica
		_Valor = Valor
		_Coluna = Coluna
		_FF = FF
		_DescricaoCompleta = DescricaoCompleta
		Me.ValorPosseTesouro = valorPosseTesouro

	End Sub

End Class
End Namespace
