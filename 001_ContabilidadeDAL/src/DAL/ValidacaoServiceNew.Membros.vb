' Stands in for the ValidacaoServiceNew members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Namespace DAL
Partial Public Class ValidacaoServiceNew

    ''' <summary>
    ''' Se a rubrica de receita (_FKReceitaEstado) da linha está na coluna 13 do balancete (D_RubricasOrcamentais.Coluna),
    ''' a tabela que AnoEconomicoConfService.GetListaRubricas lê por coluna.
    ''' </summary>
    Public Shared Function IsLinhaOrcamentoColuna13(Linha As DTOOrcamentoReceitaLinha) As Boolean
        Return IsLinhaOrcamentoColuna(Linha, 13)
    End Function

    ''' <summary>
    ''' Se a rubrica de receita (_FKReceitaEstado) da linha está na coluna 14 do balancete (D_RubricasOrcamentais.Coluna).
    ''' </summary>
    Public Shared Function IsLinhaOrcamentoColuna14(Linha As DTOOrcamentoReceitaLinha) As Boolean
        Return IsLinhaOrcamentoColuna(Linha, 14)
    End Function

    Private Shared Function IsLinhaOrcamentoColuna(Linha As DTOOrcamentoReceitaLinha, Coluna As Integer) As Boolean
        Dim sSQL As String = "SELECT COUNT(*) AS N FROM " & Tables.D_RubricasOrcamentais & " WHERE " & D_RubricasOrcamentais.Columns.FK_ReceitaEstado & " = @FKReceitaEstado AND " & D_RubricasOrcamentais.Columns.Coluna & " = @Coluna"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter(Of Integer)("FKReceitaEstado", Linha._FKReceitaEstado), SQL.Parameter(Of Integer)("Coluna", Coluna))
        Return dt.Rows.Count > 0 AndAlso MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dt.Rows(0), "N", 0) > 0
    End Function

End Class
End Namespace
