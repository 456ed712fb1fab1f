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

    ''' <summary>
    ''' The PKs of the commitments of the folio.
    ''' </summary>
    Public Function GetEncargosDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.FK_Folio & " = @IDFolio"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDFolio", IDFolio))
        Return (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' The PKs of the commitments of the year on the given economic classifications (the school
    ''' building ones, ClassificacaoEconomicaService.GetPkClassifEconomicaParqueEscolar).
    ''' </summary>
    Public Function GetEncargosParqueEscolar(AnoEconomico As Integer, LPKsClassifParqueEscolar As List(Of Integer)) As List(Of Integer)
        If LPKsClassifParqueEscolar Is Nothing OrElse LPKsClassifParqueEscolar.Count = 0 Then Return New List(Of Integer)
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.AnoEconomico & " = @AnoEconomico AND " & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & UtilService.BuildIN(LPKsClassifParqueEscolar, "")
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' True when the commitment is paid by a cash sheet (M_Encargo.FK_FolhaCofre set).
    ''' </summary>
    Public Function CheckCompromissoPagoFolhaCofre(PKEncargo As Integer) As Boolean
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.FK_FolhaCofre & " FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.PK_Encargo & " = @PKEncargo"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("PKEncargo", PKEncargo))
        If dt.Rows.Count = 0 Then Return False
        Return dt.Rows(0).Try(M_Encargo.Columns.FK_FolhaCofre, 0) > 0
    End Function

    ''' <summary>
    ''' Records the payment of a commitment by the cash-sheet entry IDFolhaCofre: its sheet, payment
    ''' date and payment type. With PKEncargo 0 the commitments paid by that entry are updated
    ''' instead; an empty date clears the payment (no sheet, no date).
    ''' </summary>
    Public Sub UpdatePagamentoEncargo(PKEncargo As Integer, IDFolhaCofre As Integer, DataPagamento As String, TipoPagamento As Integer, UtilizadorLOG As String)
        Dim sSQL As String = "UPDATE " & Tables.M_Encargo & " SET " & M_Encargo.Columns.FK_FolhaCofre & " = @FKFolhaCofre, " & M_Encargo.Columns.DataPagamento & " = @DataPagamento, "
        sSQL &= M_Encargo.Columns.FK_TipoPagamento & " = @TipoPagamento, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG "
        If PKEncargo <> 0 Then
            sSQL &= "WHERE " & M_Encargo.Columns.PK_Encargo & " = @PKEncargo"
        Else
            sSQL &= "WHERE " & M_Encargo.Columns.FK_FolhaCofre & " = @IDFolhaCofre"
        End If

        Dim ParamData As SqlClient.SqlParameter = New SqlClient.SqlParameter("DataPagamento", DBNull.Value)
        If DataPagamento <> "" Then ParamData = SQL.Parameter(Of Date)("DataPagamento", UtilService.CDateMinha(DataPagamento))

        SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKFolhaCofre", If(DataPagamento = "", 0, IDFolhaCofre)), ParamData,
              SQL.Parameter("TipoPagamento", TipoPagamento), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
              SQL.Parameter("PKEncargo", PKEncargo), SQL.Parameter("IDFolhaCofre", IDFolhaCofre))
    End Sub

    ''' <summary>
    ''' Deletes the commitment PKEncargo: its product lines (DeleteProdutoEncargo, which frees their
    ''' needs-list values), its IRS type B record and the M_Encargo row, after writing Motivo to the log.
    ''' </summary>
    Public Sub DeleteEncargo(PKEncargo As Integer, Motivo As String, UtilizadorLOG As String)
        Dim rec As New M_Encargo(PKEncargo)
        If rec.IsNew Then Return
        Dim UtilS As New UtilService
        UtilS.SaveRegistoLOG(rec.AnoEconomico, Motivo, "PK_Encargo: " & PKEncargo & "; Compromisso Nº " & rec.NumeroCompromisso & "; RDF Nº " & rec.NumeroRDF, Nothing, UtilizadorLOG)
        For Each Produto As DALDTOs.DTOEncargoProduto In GetProdutosEncargo(PKEncargo)
            DeleteProdutoEncargo(Produto.PK_EncargoProduto, UtilizadorLOG)
        Next
        DeleteEncargoIRSTipoB(PKEncargo)
        SubSonic.ActiveRecord(Of M_Encargo).Delete(PKEncargo)
    End Sub

End Class
End Namespace
