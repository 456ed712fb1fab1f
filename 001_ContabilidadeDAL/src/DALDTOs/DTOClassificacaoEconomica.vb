Namespace DALDTOs
Public Class DTOClassificacaoEconomica

	Private _PK_ClassificacaoEconomica As Integer
	Private _Classif_1Parte As String
	Private _Classif_2Parte As String
	Private _Classif_3Parte As String
	Private _Classificacao_Economica As String
	Private _Classif_Alinea As String
	Private _Classif_SubAlinea As String
	Private _Classif_Descricao As String
	Private _Classif_Bloco As String
	Private _Em_Uso As Boolean


	Public Property PK_ClassificacaoEconomica() As Integer
		Get
			Return _PK_ClassificacaoEconomica
		End Get
		Set(value As Integer)
			_PK_ClassificacaoEconomica = value
		End Set
	End Property

	Public Property Classif_1Parte() As String
		Get
			Return _Classif_1Parte
		End Get
		Set(value As String)
			_Classif_1Parte = value
		End Set
	End Property

	Public Property Classif_2Parte() As String
		Get
			Return _Classif_2Parte
		End Get
		Set(value As String)
			_Classif_2Parte = value
		End Set
	End Property

	Public Property Classif_3Parte() As String
		Get
			Return _Classif_3Parte
		End Get
		Set(value As String)
			_Classif_3Parte = value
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

	Public Property Classif_Alinea() As String
		Get
			Return _Classif_Alinea
		End Get
		Set(value As String)
			_Classif_Alinea = value
		End Set
	End Property

	Public Property Classif_SubAlinea() As String
		Get
			Return _Classif_SubAlinea
		End Get
		Set(value As String)
			_Classif_SubAlinea = value
		End Set
	End Property
	Public Property Classif_Descricao() As String
		Get
			Return _Classif_Descricao
		End Get
		Set(value As String)
			_Classif_Descricao = value
		End Set
	End Property

	Public Property Classif_Bloco() As String
		Get
			Return _Classif_Bloco
		End Get
		Set(value As String)
			_Classif_Bloco = value
		End Set
	End Property

	Public Property Em_Uso() As Boolean
		Get
			Return _Em_Uso
		End Get
		Set(value As Boolean)
			_Em_Uso = value
		End Set
	End Property
	''' <summary>
	''' ClassifAA is an auto-property, so unlike its neighbours it has no explicit backing field.
	''' The constructor sets it through Me because the parameter classifAA, with names compared
	''' case-insensitively, would otherwise shadow it.
	''' </summary>
	Public Property ClassifAA() As Boolean

	Sub New(PKClassificacaoEconomica As Integer, Classif1Parte As String, Classif2Parte As String, Classif3Parte As String, ClassificacaoEconomica As String, ClassifAlinea As String, ClassifSubAlinea As String, ClassifDescricao As String, ClassifBloco As String, EmUso As Boolean, classifAA As Boolean)
		_PK_ClassificacaoEconomica = PKClassificacaoEconomica
		_Classif_1Parte = Classif1Parte
		_Classif_2Parte = Classif2Parte
		_Classif_3Parte = Classif3Parte
		_Classificacao_Economica = ClassificacaoEconomica
		_Classif_Alinea = ClassifAlinea
		_Classif_SubAlinea = ClassifSubAlinea
		_Classif_Descricao = ClassifDescricao
		_Classif_Bloco = ClassifBloco
		_Em_Uso = EmUso
		Me.ClassifAA = classifAA
	End Sub

	''' <summary>
	''' Joins part 1 and part 2 with dots, then appends the first two characters of part 3 and the
	''' alinea and subalinea with no separator: parts "12", "34", "567", alinea "8" and subalinea
	''' "9" give "12.34.5689". A part 3 shorter than two characters is kept whole, and &amp; treats
	''' a Nothing part 1, part 2, alinea or subalinea as empty.
	''' </summary>
	Function ToDotFormat_C1C2C3ALSA() As String
		Return Classif_1Parte & "." & Classif_2Parte & "." & Left(Classif_3Parte, 2) & Classif_Alinea & Classif_SubAlinea
	End Function


End Class
End Namespace
