' Stands in for the EncargosService members its callers use that the first commit does not hold.
Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' The commitments of the year, with the SASE ones when TemProgramaASE, as GetEncargo gives them
    ''' for school 1.
    ''' </summary>
    Public Function GeEncargosComSASE(AnoEconomico As Integer, TemProgramaASE As Boolean) As List(Of DALDTOs.DTOEncargo)
        Return GetEncargo(1, AnoEconomico, TemProgramaASE)
    End Function

End Class
End Namespace
