' Stands in for the BalanceteService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class BalanceteService

    ''' <summary>
    ''' The school's commitments of the year paid by a complementary cash sheet, that is a sheet with
    ''' an initial sheet (FK_FolhaCofreInicial &lt;&gt; 0, see GetRegistosFolhaCofreParaFicheiroTransf).
    ''' </summary>
    Public Shared Function GetListaPKEncargosFolhaCofreComplementar(IdEscola As Integer, AnoEconomico As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT DISTINCT " & M_Encargo.PK_EncargoColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.M_Encargo & " INNER JOIN " & Tables.M_FolhaCofre & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & M_Encargo.FK_FolhaCofreColumn.QualifiedName & " "
        sSQL &= "WHERE " & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IdEscola AND " & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico "
        sSQL &= "AND ISNULL(" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & ", 0) <> 0"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
    End Function

End Class
End Namespace
