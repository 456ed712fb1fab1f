' Holds a CentroCustos record: four properties backed by private fields, plus _Ativo, which is a
' public auto-property despite its underscore name. The five-argument constructor is the only
' constructor, since declaring it removes the default parameterless one.
Namespace DALDTOs

Public Class DTOCentroCustos
	Private _PK_CentroCustos As Integer
	Private _Sigla_CentroCustos As String
	Private _Nome_CentroCustos As String
	Private _AnoEconomico As Integer
	Public Property _Ativo As Boolean

	Public Property PK_CentroCustos As Integer
		Get
			Return _PK_CentroCustos
		End Get
		Set(value As Integer)
			_PK_CentroCustos = value
		End Set
	End Property

	Public Property Sigla_CentroCustos As String
		Get
			Return _Sigla_CentroCustos
		End Get
		Set(value As String)
			_Sigla_CentroCustos = value
		End Set
	End Property

	Public Property Nome_CentroCustos As String
		Get
			Return _Nome_CentroCustos
		End Get
		Set(value As String)
			_Nome_CentroCustos = value
		End Set
	End Property

	Public Property AnoEconomico As Integer
		Get
			Return _AnoEconomico
		End Get
		Set(value As Integer)
			_AnoEconomico = value
		End Set
	End Property

	''' <summary>
	''' Writes the backing fields directly in argument order; PKCentroCustos, SiglaCentroCustos and
	''' NomeCentroCustos map to the underscored field names.
	''' </summary>
	Sub New(PKCentroCustos As Integer, SiglaCentroCustos As String, NomeCentroCustos As String, AnoEconomico As Integer, Ativo As Boolean)
		_PK_CentroCustos = PKCentroCustos
		_Sigla_CentroCustos = SiglaCentroCustos
		_Nome_CentroCustos = NomeCentroCustos
		_AnoEconomico = AnoEconomico
		_Ativo = Ativo
	End Sub

End Class
End Namespace
