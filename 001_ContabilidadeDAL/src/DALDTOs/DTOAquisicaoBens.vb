' Flat record for an acquired asset's inventory and value data, stamped with an Ano/Mes period.
' None of its properties are computed.
Namespace DALDTOs
Public Class DTOAquisicaoBens
    Public Property Pk_Inventario As Integer
    Public Property PK_AquisicaoBemValores As Integer
    Public Property NumInventario As Integer
    Public Property FkAquisicaoBem As Integer
    ''' <summary>
    ''' Each String property starts as "", so it reads as empty rather than Nothing unless a caller
    ''' assigns Nothing.
    ''' </summary>
    Public Property Cpatrimonial As String = ""
    Public Property Valor As Double
    Public Property DescricaoAquisicao As String = ""
    Public Property CodAquisicao As String = ""
    Public Property ContaProveito As String = ""
    Public Property Ano As Integer
    Public Property Mes As Integer
    Public Property ContaSNC As String = ""

End Class
End Namespace
