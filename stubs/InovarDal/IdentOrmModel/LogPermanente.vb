' Stands in for the other product's permanent-log row (identification database); only the members its callers here use.
Namespace InovarDal.IdentOrmModel

    Public Class LogPermanente
        Public Property CreatedOn As DateTime
        Public Property CreatedBy As String
        Public Property LogValue As String
    End Class

End Namespace
