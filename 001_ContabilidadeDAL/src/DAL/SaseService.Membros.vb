' Stands in for the SaseService members its callers use that no first-commit file declares.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' SASE counterpart of the paid total of the fund application plan: the school's SASE charges
    ''' of the year on the given folios paid before DataInicial. 0 without the SASE program.
    ''' </summary>
    Public Function GetValoresLiquidadoAcumulado_PlanoAplicVerbas(IDEscola As Integer, Ano As Integer, LFolios As List(Of Integer), DataInicial As Date) As Double
        If Not checkTemInovarASE() Then Return 0
        Dim US As New UtilService

        Dim sSQL As String = "SELECT SUM(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        sSQL &= "AND (" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(LFolios, "") & ") "
        sSQL &= "AND (" & US.SQLDateLess(DALSASE.Encargo.DataPagamentoColumn.QualifiedName, DataInicial.Date) & ") "

        Return SomaTotal(sSQL, IDEscola, Ano)
    End Function

    ''' <summary>
    ''' SASE counterpart of the charges still to settle: the school's SASE charges of the year on
    ''' the given folios, with an RDF number, either unpaid and committed before DataFinal or paid
    ''' between DataInicial and DataFinal. 0 without the SASE program.
    ''' </summary>
    Public Function GetValorLiquidarAcumulado_PlanoAplicVerbas(IDEscola As Integer, Ano As Integer, LFolios As List(Of Integer), DataInicial As Date, DataFinal As Date) As Double
        If Not checkTemInovarASE() Then Return 0
        Dim US As New UtilService

        Dim sSQL As String = "SELECT SUM(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        sSQL &= "AND (" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(LFolios, "") & ") "
        sSQL &= "AND (((" & DALSASE.Encargo.DataPagamentoColumn.QualifiedName & " IS NULL) " &
            "AND " & US.SQLDateLess(DALSASE.Encargo.DataDeCompromissoColumn.QualifiedName, DataFinal.Date) & ") " &
            "OR (" & US.SQLIsBetween(DALSASE.Encargo.DataPagamentoColumn.QualifiedName, DataInicial.Date, DataFinal.Date) & ")) "
        sSQL &= "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) "

        Return SomaTotal(sSQL, IDEscola, Ano)
    End Function

    Private Shared Function SomaTotal(sSQL As String, IDEscola As Integer, Ano As Integer) As Double
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        If dt.Rows.Count = 0 Then Return 0
        Return UtilService.Arredonda(dt.Rows(0).Try("Total", 0.0), 2)
    End Function

    ''' <summary>
    ''' SASE counterpart of EncargosService.GetEncargosParqueEscolar: the keys of the SASE charges of
    ''' the year with one of the given economic classifications.
    ''' </summary>
    Public Function GetEncargosSaseParqueEscolar(AnoEconomico As Integer, LPKsClassifParqueEscolar As List(Of Integer)) As List(Of Integer)
        If LPKsClassifParqueEscolar Is Nothing OrElse LPKsClassifParqueEscolar.Count = 0 Then Return New List(Of Integer)
        Dim sSQL As String = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKsClassifParqueEscolar, "") & ") "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0)).ToList()
    End Function

End Class
End Namespace
