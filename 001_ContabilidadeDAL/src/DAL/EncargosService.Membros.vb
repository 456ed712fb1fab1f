' Stands in for the EncargosService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' The highest payment authorisation number (NumAutorizacao) of the school's commitments in the
    ''' year, or 0 when there is none.
    ''' </summary>
    Public Function GetUltimoNumeroAutorizacaoEncargo(FKEscola As Integer, Ano As Integer) As Integer
        Dim sSQL As String = "SELECT MAX(" & M_Encargo.Columns.NumAutorizacao & ") AS Ultimo FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @FKEscola AND " & M_Encargo.Columns.AnoEconomico & " = @Ano"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano))
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("Ultimo", 0)
    End Function

End Class
End Namespace
