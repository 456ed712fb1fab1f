' Stands in for the DTOColunas members its callers use.
Namespace DALDTOs
Partial Public Class DTOColunas

    ''' <summary>
    ''' The rubric's key, classification and funding source, under the names the callers read.
    ''' </summary>
    Public ReadOnly Property PK_RubricaOrcamental As Integer
        Get
            Return PK_Rubrica
        End Get
    End Property

    Public ReadOnly Property Rubrica As String
        Get
            Return Classificacao_Economica
        End Get
    End Property

    Public ReadOnly Property Nome_FonteFinanc As String
        Get
            Return _FF
        End Get
    End Property

    Public ReadOnly Property FF As String
        Get
            Return _FF
        End Get
    End Property

    Public Property Codigo As String
    Public Property NumeroFinanciamento As String
    Public Property Nome_Medida As String
    Public Property Nome_Rubrica As String
    Public Property Tipo_Balancete As Integer
End Class
End Namespace
