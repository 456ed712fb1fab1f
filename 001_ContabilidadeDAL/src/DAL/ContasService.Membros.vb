' Stands in for the ContasService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ContasService

    ''' <summary>
    ''' The callers' name for GetContasEscola: the school's accounts of the year, keyed by code.
    ''' The flag has no counterpart there and is not used.
    ''' </summary>
    Public Function GetContas(IdEscola As Integer, Flag As Boolean, AnoEconomico As Integer) As Dictionary(Of String, DTOContas)
        Return GetContasEscola(IdEscola, AnoEconomico)
    End Function

End Class
End Namespace
