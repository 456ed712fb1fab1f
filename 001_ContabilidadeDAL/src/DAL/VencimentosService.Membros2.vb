' Stands in for the VencimentosService members its callers use that the first commit does not hold.
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class VencimentosService

    ''' <summary>
    ''' Highest number of the school's fund requisitions of the year in the payroll program, or 0
    ''' when there is none or the program is not in use.
    ''' </summary>
    Public Function GetUltimoNumeroRequisicao(IDEscola As Integer, Ano As Integer) As Integer
        If Not UtilService.CheckUsamProgramaInovarPessoal() Then Return 0

        Dim sSQL As String = "SELECT MAX(" & RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & ") AS Numero "
        sSQL &= "FROM " & Tables.RequisicaoFundo & " "
        sSQL &= "WHERE (" & RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & RequisicaoFundo.AnoColumn.QualifiedName & " = @Ano) "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("Numero", 0)
    End Function

    ''' <summary>
    ''' True when the payroll program already has a fund requisition of the school in the year with
    ''' this number. False when the program is not in use.
    ''' </summary>
    Public Function CheckNumeroRequisicaoJaExiste(IDEscola As Integer, Ano As Integer, NumeroReq As Integer) As Boolean
        If Not UtilService.CheckUsamProgramaInovarPessoal() Then Return False

        Dim sSQL As String = "SELECT " & RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.RequisicaoFundo & " "
        sSQL &= "WHERE (" & RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & RequisicaoFundo.AnoColumn.QualifiedName & " = @Ano) "
        sSQL &= "AND (" & RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & " = @NumeroReq) "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("NumeroReq", NumeroReq))
        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Keys of the school's payroll sheets of the year that appear in the sheet log
    ''' (FolhasVencimentosLOG) but no longer in FolhasVencimento, i.e. deleted sheets. The log holds
    ''' no month or funding source, so Mes and FF do not narrow the list.
    ''' </summary>
    Public Function GetFolhaVencimentosApagada(IDEscola As Integer, Ano As Integer, Mes As Integer, FF As String) As List(Of Integer)
        If Not UtilService.CheckUsamProgramaInovarPessoal() Then Return New List(Of Integer)

        Dim sSQL As String = "SELECT L." & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & " "
        sSQL &= "FROM " & Tables.FolhasVencimentosLOG & " L "
        sSQL &= "WHERE (L." & FolhasVencimentosLOG.Columns.Ano & " = @Ano) AND (L." & FolhasVencimentosLOG.Columns.Fk_Escola & " = @IDEscola) "
        sSQL &= "AND NOT EXISTS (SELECT 1 FROM " & Tables.FolhasVencimento & " F WHERE F." & FolhasVencimento.Columns.Pk_FolhasVencimentos & " = L." & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & ") "
        sSQL &= "GROUP BY L." & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & " "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("IDEscola", IDEscola))
        Return (From r As DataRow In dt.Rows Select r.Try(FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos, 0)).ToList()
    End Function

End Class
End Namespace
