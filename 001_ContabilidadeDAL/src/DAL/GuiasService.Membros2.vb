' Stands in for the GuiasService members its callers use that the first commit does not hold.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper

Namespace DAL
Partial Public Class GuiasService

    ''' <summary>
    ''' Initial amount of the revenue items: the sum of the school's budget lines
    ''' (D_RubricasOrcamentais.Valor) of the year that point at the items. No lines give 0.
    ''' </summary>
    Function GetValorInicialRubrica(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal LReceitaEstado As List(Of Integer)) As Double
        Dim SQLStr As String = "SELECT SUM(" & D_RubricasOrcamentais.ValorColumn.QualifiedName & ") AS Total FROM " & Tables.D_RubricasOrcamentais & " "
        SQLStr += "WHERE (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @anoeconomico) "
        SQLStr += "AND (" & D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQLStr += "AND (" & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " IN " & UtilService.BuildIN(LReceitaEstado, "") & ") "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
        If dt.Rows.Count = 0 OrElse dt.Rows(0)("Total") Is DBNull.Value Then Return 0
        Return CDbl(dt.Rows(0)("Total"))
    End Function

    ''' <summary>
    ''' Same total as GetSomaValoresD5D6, for the cash sheet entries dated before DataFim, so that
    ''' it joins without overlap the period GetSomaValoresD5D6 sums from DataFim on.
    ''' </summary>
    Function GetSomaValoresD5D6_AteData(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal LReceitaEstado As List(Of Integer), ByVal DataFim As Date?, Coluna As String) As Double
        Dim Util As New UtilService

        Dim Total As Double = 0
        Dim SQLStr As String = DB.Select(M_FolhaCofre.Columns.EscolaDebito).From(M_FolhaCofre.Schema).InnerJoin(M_FolhaCofreEntrada.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn).InnerJoin(D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn).InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, D_RubricasOrcamentais.FK_ReceitaEstadoColumn).BuildSqlStatement
        SQLStr += "WHERE (" & M_FolhaCofre.Columns.ColunaCaixa & " = @Coluna) "
        SQLStr += "And (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @anoeconomico) "
        SQLStr += "And (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQLStr += "And (" & D_ReceitasEstado.Columns.PK_ReceitaEstado & " IN " & UtilService.BuildIN(LReceitaEstado, "") & ") "
        SQLStr += "AND (" & Util.SQLDateLess(M_FolhaCofre.Columns.Data, DataFim.Value.Date) & ") "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("Coluna", Coluna), SQL.Parameter("anoeconomico", anoeconomico), SQL.Parameter("idescola", idescola))
        For Each dr As DataRow In dt.Rows
            If dr(M_FolhaCofre.Columns.EscolaDebito) IsNot DBNull.Value Then Total += CDbl(dr(M_FolhaCofre.Columns.EscolaDebito))
        Next

        Return Total
    End Function

    ''' <summary>
    ''' Highest number (NGuia) of the school's complementary revenue guides of the year, or 0 when
    ''' there is none.
    ''' </summary>
    Function GetUltimoNumGuia(IDEscola As Integer, AnoEconomico As Integer) As Integer
        Dim SQLStr As String = "SELECT MAX(" & G_GuiaCompRec.NGuiaColumn.QualifiedName & ") AS Numero FROM " & Tables.G_GuiaCompRec & " "
        SQLStr += "WHERE (" & G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLStr, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        If dt.Rows.Count = 0 OrElse dt.Rows(0)("Numero") Is DBNull.Value Then Return 0
        Return CInt(dt.Rows(0)("Numero"))
    End Function

End Class
End Namespace
