' Stands in for the EncargosService member the year-end validator (DAL.Validador.vb) uses that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' True when a cash-sheet entry of the school carries the commitment's RDF number in its
    ''' description (" - Doc. " followed by the number), the way the cash sheet records a paid commitment.
    ''' </summary>
    Public Function CheckCompromissoPagoFolhaCofre(IDEscola As Integer, PKEncargo As Integer, NumeroRDF As Integer, DataPagamento As String, UtilizadorLOG As String) As Boolean
        Dim sSQL As String = "SELECT COUNT(*) AS Total FROM " & Tables.M_FolhaCofre & " WHERE " & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND " & M_FolhaCofre.Columns.Descricao & " LIKE @Descricao"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Descricao", "% - Doc. " & NumeroRDF))
        Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)("Total")) > 0
    End Function

End Class
End Namespace
