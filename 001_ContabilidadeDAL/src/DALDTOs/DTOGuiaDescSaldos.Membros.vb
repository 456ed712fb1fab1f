' Stands in for the DTOGuiaDescSaldos members its callers use.
Namespace DALDTOs
Partial Public Class DTOGuiaDescSaldos

    ''' <summary>
    ''' The rubric and the funding source's number, under the names the callers read them by.
    ''' </summary>
    Public ReadOnly Property Nome_Rubrica As String
        Get
            Return Rubrica
        End Get
    End Property

    Public ReadOnly Property FF As String
        Get
            Return Num_FF
        End Get
    End Property

    Public Property Codigo As String
    Public Property Descricao As String
    Public Property Anulado As Integer
    Public Property Devolucao_IVA As Boolean
    Public Property FK_Folio As Integer
End Class
End Namespace
