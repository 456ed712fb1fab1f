' Stands in for the DTOCargaHoraria.Linha member its callers use under another name.
Namespace DALDTOs
Partial Public Class DTOCargaHoraria
    Partial Public Class Linha
        ''' <summary>
        ''' The payroll year of the hours line (Ano).
        ''' </summary>
        Public ReadOnly Property AnoFP As Integer
            Get
                Return Ano
            End Get
        End Property
    End Class
End Class
End Namespace
