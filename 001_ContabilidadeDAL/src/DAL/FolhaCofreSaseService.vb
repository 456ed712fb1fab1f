' Stands in for FolhaCofreSaseService, the SASE cash-sheet service, with the members its callers here use.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class FolhaCofreSaseService

    ''' <summary>
    ''' SASE counterpart of FolhaCofreService.GetFolhaCofreParqueEscolar: the SASE cash-sheet
    ''' movements (Fk_FolhaCofreMovimento, what the postings' FK_FolhaCofreSASE holds) that pay the
    ''' year's SASE charges with one of the given economic classifications.
    ''' </summary>
    Public Function GetFolhaCofreSaseParqueEscolar(AnoEconomico As Integer, LpksClassif As List(Of Integer)) As List(Of Integer)
        If LpksClassif Is Nothing OrElse LpksClassif.Count = 0 Then Return New List(Of Integer)
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.Tables.Encargo & "." & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Tables.Encargo & "." & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " <> 0) "
        sSQL &= "AND (" & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " IN " & UtilService.BuildIN(LpksClassif, "") & ") "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, 0)).ToList()
    End Function

End Class
End Namespace

Namespace DAL
Partial Public Class FolhaCofreSaseService

    ''' <summary>
    ''' Annuls the postings of origin Origem of the given SASE cash sheets (FK_FolhaCofreSASE),
    ''' dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_FolhaCofre(LpksSase As List(Of Integer), Origem As OrigemLancamento, UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_FolhaCofreSASE", LpksSase, {Origem.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

End Class
End Namespace
