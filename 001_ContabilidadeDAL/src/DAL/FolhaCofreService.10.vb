' Queries linked "folha cofre" records and what refers to them. GetLstIdsFolhaCofreRelacionados
' turns an id into its whole group: the initial record it points to, plus every record pointing to
' that initial record. The guide check and the extra-budget charge lookup both search across that
' group. The two dictionary methods map ids to document numbers, one against the Contabilidade
' connection and one against the ASE connection. Most queries build a SubSonic SELECT without a
' filter, then append a WHERE clause as text.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALGIF
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class FolhaCofreService

#Region " "

    ''' <summary>
    ''' Zero gives an empty list. Example: if record 7 has FK_FolhaCofreInicial = 3, the list starts
    ''' with 3 and then adds every record whose FK_FolhaCofreInicial is 3, in NumeroDocumento order,
    ''' so 7 comes back among them.
    ''' </summary>
    Public Function GetLstIdsFolhaCofreRelacionados(IDFolhaCofre As Integer) As List(Of Integer)
        Dim Return_GetLstIdsFolhaCofreRelacionados As New List(Of Integer)
        If IDFolhaCofre = 0 Then
            Return Return_GetLstIdsFolhaCofreRelacionados
        End If

        Dim fcAux As New M_FolhaCofre(IDFolhaCofre)
        ' A record with no initial link is treated as the group's initial record, so the query
        ' below finds the records that follow it.
        If fcAux.FK_FolhaCofreInicial <> 0 Then
            IDFolhaCofre = fcAux.FK_FolhaCofreInicial
        End If

        ' A negative id is not added, but the query still runs with it.
        If IDFolhaCofre > 0 Then
            Return_GetLstIdsFolhaCofreRelacionados.Add(IDFolhaCofre)
        End If

        Dim dt As DataTable = DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre).From(M_FolhaCofre.Schema) _
            .Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFolhaCofre) _
            .OrderAsc(M_FolhaCofre.Columns.NumeroDocumento).ExecuteDataSet.Tables(0)

        For Each dr As DataRow In dt.Rows
            Dim fcId As Integer = dr.Try(M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Return_GetLstIdsFolhaCofreRelacionados.Add(fcId)
        Next

        ' Repeats are removed, for example when a record names itself as its own initial record.
        Return_GetLstIdsFolhaCofreRelacionados = Return_GetLstIdsFolhaCofreRelacionados.Distinct.ToList
        Return Return_GetLstIdsFolhaCofreRelacionados
    End Function

    Public Function FolhaCofreAssociadoGuias(IdFolhaCofre As Integer) As Boolean
        Dim FAssociadoGuias As Boolean

        Dim lstIds As List(Of Integer) = GetLstIdsFolhaCofreRelacionados(IdFolhaCofre)
        If lstIds.Count = 0 Then
            Return FAssociadoGuias
        End If

        Dim sqlStr As String
        ' Only existence matters, so TOP 1 is enough. The join limits matches to document rows
        ' whose guide row exists.
        sqlStr = DB.Select("TOP 1 " & G_GuiaCompRecDescriminada_Docs.Columns.FkFolhaCofre).From(G_GuiaCompRecDescriminada_Docs.Schema) _
            .InnerJoin(G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn, G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn) _
            .BuildSqlStatement

        ' The WHERE is appended after BuildSqlStatement, so that statement must end where a WHERE
        ' clause can follow. The count check above keeps the IN list from being empty.
        sqlStr &= "WHERE " & G_GuiaCompRecDescriminada_Docs.Columns.FkFolhaCofre & " IN " & UtilService.BuildIN(lstIds, "")
        Dim dtGuiasAssociadosFolhaCofre As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
        FAssociadoGuias = (dtGuiasAssociadosFolhaCofre.Rows.Count > 0)

        Return FAssociadoGuias
    End Function

    ''' <summary>
    ''' Returns an id to NumeroDocumento map for the given ids. A missing number becomes 0 through
    ''' the Try default. ContainsKey stops a repeated key from throwing.
    ''' </summary>
    Public Function GetDcIdFolhaCofreNumDocumento(LstIdsFolhaCofre As List(Of Integer)) As Dictionary(Of Integer, Integer)
        Dim dc As New Dictionary(Of Integer, Integer)

        If LstIdsFolhaCofre.Count = 0 Then Return dc

        Dim strSQL As String
        strSQL = DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre,
                            M_FolhaCofre.Columns.NumeroDocumento).From(M_FolhaCofre.Schema).BuildSqlStatement
        strSQL &= "WHERE " & M_FolhaCofre.Columns.PK_FolhaCofre & " IN " & UtilService.BuildIN(LstIdsFolhaCofre, "") & " "

        Dim dtNumFolhaCofre As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        For Each dr As DataRow In dtNumFolhaCofre.Rows
            Dim pkFC As Integer = dr.Try(M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim nUmDoc As Integer = dr.Try(M_FolhaCofre.Columns.NumeroDocumento, 0)

            If Not dc.ContainsKey(pkFC) Then dc.Add(pkFC, nUmDoc)
        Next

        Return dc
    End Function

    ''' <summary>
    ''' Same as above, but the ids are read as Pk_FolhaCofreMovimento keys and looked up through the
    ''' ASE connection, so they must come from that table, not from M_FolhaCofre.
    ''' </summary>
    Public Function GetDcIdFolhaCofreNumDocumentoASE(LstIdsFolhaCofre As List(Of Integer)) As Dictionary(Of Integer, Integer)
        Dim dc As New Dictionary(Of Integer, Integer)

        If LstIdsFolhaCofre.Count = 0 Then Return dc

        Dim strSQL As String
        strSQL = DALSASE.DB.Select(DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento,
                            DALSASE.FolhaCofreMovimento.Columns.NumDoc).From(DALSASE.FolhaCofreMovimento.Schema).BuildSqlStatement
        strSQL &= "WHERE " & DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento & " IN " & UtilService.BuildIN(LstIdsFolhaCofre, "") & " "

        Dim dtNumFolhaCofre As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.GalmelioAse, strSQL, SQL.EmptyParam)

        For Each dr As DataRow In dtNumFolhaCofre.Rows
            Dim pkFC As Integer = dr.Try(DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento, 0)
            Dim nUmDoc As Integer = dr.Try(DALSASE.FolhaCofreMovimento.Columns.NumDoc, 0)

            If Not dc.ContainsKey(pkFC) Then dc.Add(pkFC, nUmDoc)
        Next

        Return dc
    End Function

    ''' <summary>
    ''' Returns the first matching PK_ReceitaNaoCobrada, or 0 when none exists. The ISNULL test
    ''' excludes rows with no folha cofre link. The id is passed as a parameter rather than
    ''' concatenated.
    ''' </summary>
    Public Function GetIdLiquidacaoAssociada(idFolhaCofre As Integer) As Integer
        If idFolhaCofre = 0 Then
            Return 0
        End If

        Dim strSql As String
        strSql = DB.Select(M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada).From(M_ReceitasNaoCobradas.Schema).BuildSqlStatement
        strSql &= "WHERE ISNULL(" & M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & ",0)>0 "
        strSql &= "AND " & M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & " = @idFolhaCofre "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("idFolhaCofre", idFolhaCofre))
        If dt.Rows.Count = 0 Then Return 0

        Return dt.Rows(0).Try(M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada, 0)
    End Function

    Public Function GetIdEncargoExtraOrcamentalAssociado(idFolhaCofre As Integer) As Integer
        If idFolhaCofre = 0 Then Return 0

        Dim l_idsFoc As List(Of Integer) = GetLstIdsFolhaCofreRelacionados(idFolhaCofre)
        ' Keeps the IN list non-empty when the group lookup yields nothing, such as for a negative
        ' id with no initial link.
        If l_idsFoc.Count = 0 Then l_idsFoc.Add(idFolhaCofre)

        ' The inner join drops charges whose folha cofre row no longer exists. Only extra-budget
        ' charges with FK_EncargoSASE = 0 count. There is no ordering, so with several matches the
        ' returned row is not fixed.
        Dim dtEnc As DataTable = DB.Select(M_Encargo.Columns.PK_Encargo). _
            From(M_Encargo.Schema). _
            InnerJoin(M_FolhaCofre.PK_FolhaCofreColumn, M_Encargo.FK_FolhaCofreColumn). _
            Where(M_Encargo.Columns.FK_FolhaCofre).In(l_idsFoc). _
            And(M_Encargo.Columns.ExtraOrcamental).IsEqualTo(1). _
            And(M_Encargo.Columns.FK_EncargoSASE).IsEqualTo(0). _
            ExecuteDataSet.Tables(0)

        If dtEnc.Rows.Count = 0 Then Return 0

        Return dtEnc.Rows(0).Try(M_Encargo.Columns.PK_Encargo, 0)
    End Function

#End Region

End Class
End Namespace
