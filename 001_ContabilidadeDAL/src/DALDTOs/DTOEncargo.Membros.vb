' Stands in for the DTOEncargo members its callers use.
Namespace DALDTOs
Partial Public Class DTOEncargo

    Public ReadOnly Property IdEncargo As Integer
        Get
            Return PK_Encargo
        End Get
    End Property

    ''' <summary>
    ''' The date of the commitment (RDF) as a date; the lowest date when it holds none.
    ''' </summary>
    Public ReadOnly Property Data_RDF_Date As Date
        Get
            Return If(IsDate(Data_RDF), CDate(Data_RDF), Date.MinValue)
        End Get
    End Property

    Public Property IdEncargoCorresp As Integer
    Public Property Mes As Integer
    Public Property RubricaDestino As String
    Public Property fk_Setor As Integer
End Class
End Namespace
