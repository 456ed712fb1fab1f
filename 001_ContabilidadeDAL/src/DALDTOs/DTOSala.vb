' Describes a sala by its key, abbreviation and active flag.
Imports System.ServiceModel

Namespace DALDTOs
    ''' <summary>
    ''' With no constructor declared, a new instance starts at 0, Nothing and False.
    ''' </summary>
    Public Class DTOSala
        Public Property Pk_Sala As Integer
        Public Property Abreviatura As String
        Public Property Ativa As Boolean
    End Class
End Namespace
