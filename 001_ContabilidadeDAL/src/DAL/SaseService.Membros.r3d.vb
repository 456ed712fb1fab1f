' Stands in for the SaseService members (folio reads, cash-sheet links) its callers use that no first-commit file declares.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' SASE counterpart of RelacaoNecessidadesService.GetRelacoesNecessidadesDoFolio: the PKs of the
    ''' SASE needs lists of the folio, after a leading -1 so the list is never empty.
    ''' </summary>
    Public Function GetRelacoesNecessidadesSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim ListaPk As List(Of Integer) = (New Integer() {-1}).ToList()
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " FROM " & DALSASE.Tables.RelacaoNecessidade & " "
        sSQL &= "WHERE " & DALSASE.RelacaoNecessidade.Columns.Fk_Folio & " = @IDFolio"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        ListaPk.AddRange(DataTables.Distinct(dt, DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade).ToList())
        Return ListaPk
    End Function

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetEncargosDoFolio: the PKs of the SASE charges of the folio.
    ''' </summary>
    Public Function GetEncargosSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & " FROM " & DALSASE.Tables.Encargo & " WHERE " & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' SASE counterpart of FolhaCofreService.GetFolhaCofreDoFolio: the SASE cash sheets
    ''' (Fk_FolhaCofre) of the SASE charges of the folio, after a leading -1 so the list is never empty.
    ''' </summary>
    Public Function GetFolhaCofreSaseDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim LPksFolhaCofre As List(Of Integer) = {-1}.ToList
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.Encargo.Columns.Fk_FolhaCofre & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Folio & " = @IDFolio) AND (" & DALSASE.Encargo.Columns.Fk_FolhaCofre & " <> 0)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDFolio", IDFolio))
        LPksFolhaCofre.AddRange(DataTables.Distinct(dt, DALSASE.Encargo.Columns.Fk_FolhaCofre).ToList)
        Return LPksFolhaCofre
    End Function

    ''' <summary>
    ''' Links the cash-sheet entry IDFolhaCofre to each of the SASE cash-sheet movements given
    ''' (one D_RegistoFolhaCofreMovimentoASE row each).
    ''' </summary>
    Public Sub SaveRegistosFolhaCofreASE(IDFolhaCofre As Integer, LPKsFolhaCofreSASE As List(Of Integer), UtilizadorLOG As String)
        For Each PKFolhaCofreSASE As Integer In LPKsFolhaCofreSASE
            Dim reg As New D_RegistoFolhaCofreMovimentoASE()
            reg.FK_FolhaCofre = IDFolhaCofre
            reg.FK_FolhaCofreMovimentoASE = PKFolhaCofreSASE
            reg.Save(UtilizadorLOG)
        Next
    End Sub

End Class
End Namespace
