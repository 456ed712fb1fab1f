' Carries a summary of one inventory item. The parameterless constructor sets every String
' property to an empty string, so new instances start with no Nothing text, while numeric
' properties keep their default of zero.
Namespace DALDTOs
Public Class DTOInventarioResumido
    Property Pk_Inventario As Integer
    Property Nome As String
    Property Classificacao As String
    Property NumInventario As Integer
    Property Ceconomica As String
    Property Cfuncional As String
    Property Cpatrimonial As String
    Property Data As Date
    Property Valor As Double
    Property DescricaoAquisicao As String
    Property CodAquisicao As String
    Property ContaProveito As String
    Public Sub New()
        Nome = ""
        Classificacao = ""
        Ceconomica = ""
        Cfuncional = ""
        Cpatrimonial = ""
        ' A fixed placeholder date, not Date's default of 1 January 0001.
        Data = New Date(1900, 1, 1)
        DescricaoAquisicao = ""
        CodAquisicao = ""
        ContaProveito = ""
    End Sub
End Class
End Namespace
