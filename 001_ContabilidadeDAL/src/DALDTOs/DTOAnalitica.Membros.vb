' Stands in for the DTOAnalitica members its callers use under other names.
Namespace DALDTOs
Partial Public Class DTOAnalitica
    ''' <summary>
    ''' The month of the posting (Data).
    ''' </summary>
    Public ReadOnly Property Mes As Integer
        Get
            Return Data.Month
        End Get
    End Property

    Partial Public Class Linha
        ''' <summary>
        ''' The analytic account of the line (ContaAnalitica, the level-5 code).
        ''' </summary>
        Public ReadOnly Property ContaPOC As String
            Get
                Return ContaAnalitica
            End Get
        End Property
    End Class
End Class
End Namespace
