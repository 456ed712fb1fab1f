' Stands in for the DTOGuiasDescriminadas members its callers use.
Namespace DALDTOs
Partial Public Class DTOGuiasDescriminadas

    Public ReadOnly Property PKGuia As Integer
        Get
            Return FK_Guia
        End Get
    End Property

    Public Property FF As String
    Public Property CodigoFonte As String
    Public Property IDContaTC As String
End Class
End Namespace
