' Stands in for the ContasService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ContasService

    ''' <summary>
    ''' One account of the school's whole chart of the year (not only the accounts GetContasEscola
    ''' loads), or Nothing when the code is not in the chart. The flag is not used.
    ''' </summary>
    Public Function CarregaContaNoPlano(IdEscola As Integer, AnoEconomico As Integer, Codigo As String, Flag As Boolean) As DTOContas
        Dim Lista As List(Of DTOContas) = LerContasDoPlano(IdEscola, AnoEconomico, "(" & D_ContasPOC.Columns.CodigoConta & " = @Codigo)", {SQL.Parameter("Codigo", Codigo)}.ToList)
        If Lista.Count = 0 Then Return Nothing
        Return Lista(0)
    End Function

    ''' <summary>
    ''' The accounts of the school's whole chart of the year whose code starts with one of the given
    ''' class digits, ordered by code. The flags are not used.
    ''' </summary>
    Public Function CarregaContasNoPlano(IdEscola As Integer, AnoEconomico As Integer, Classes As List(Of String), Flag1 As Boolean, Flag2 As Boolean, Flag3 As Boolean) As List(Of DTOContas)
        If Classes Is Nothing OrElse Classes.Count = 0 Then Return New List(Of DTOContas)
        Dim Parametros As New List(Of SqlClient.SqlParameter)
        Dim Nomes As New List(Of String)
        For i As Integer = 0 To Classes.Count - 1
            Nomes.Add("@Classe" & i)
            Parametros.Add(SQL.Parameter("Classe" & i, Classes(i)))
        Next
        Return LerContasDoPlano(IdEscola, AnoEconomico, "(LEFT(" & D_ContasPOC.Columns.CodigoConta & ", 1) IN (" & String.Join(", ", Nomes) & "))", Parametros)
    End Function

    ''' <summary>
    ''' Reads the non-deleted accounts of the chart from the same source and columns as
    ''' GetContasEscola, without its filter on school-changed accounts.
    ''' </summary>
    Private Function LerContasDoPlano(IdEscola As Integer, AnoEconomico As Integer, Filtro As String, Parametros As List(Of SqlClient.SqlParameter)) As List(Of DTOContas)
        Dim Campos As New List(Of String)({D_ContasPOC.Columns.PK_ContaPOC, D_ContasPOC.Columns.CodigoConta, D_ContasPOC.Columns.Descricao, D_ContasPOC.Columns.Ativa,
                                            D_ContasPOC.Columns.Deleted, D_ContasPOC.Columns.Classificacao, D_ContasPOC.Columns.ClassificacaoAA})
        If AnoEconomico >= 2017 Then Campos.Add(D_ContasPOC.Columns.VidaUtilInventario)
        If AnoEconomico >= 2018 Then
            Campos.AddRange({D_ContasPOC.Columns.TipoContaReceitaDespesa, D_ContasPOC.Columns.BLC_DR1, D_ContasPOC.Columns.BLC_DR2, D_ContasPOC.Columns.SinalNegativo, D_ContasPOC.Columns.ContaIGEFEOficial})
        End If

        Dim Query As String = "SELECT " & String.Join(",", Campos) & " "
        If AnoEconomico <= 2016 Then
            Query &= "FROM D_ContasPOC_Antiga_V4 WHERE (" & D_ContasPOC.Columns.FK_Escola & " = @idEscola) AND (" & D_ContasPOC.Columns.Deleted & " = 0) "
        Else
            Query &= "FROM " & Tables.D_ContasPOC & " WHERE (" & D_ContasPOC.Columns.FK_Escola & " = @idEscola) AND (" & D_ContasPOC.Columns.Deleted & " = 0) AND (" & D_ContasPOC.Columns.AnoCivil & " = @Ano) "
        End If
        Query &= "AND " & Filtro & " ORDER BY " & D_ContasPOC.Columns.CodigoConta

        Dim Todos As New List(Of SqlClient.SqlParameter)(Parametros)
        Todos.Add(SQL.Parameter("idEscola", IdEscola))
        If AnoEconomico > 2016 Then Todos.Add(SQL.Parameter("Ano", AnoEconomico))
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Query, Todos.ToArray())

        Dim Lista As New List(Of DTOContas)
        For Each Row As DataRow In dt.Rows
            Dim Descricao As String = DataRows.Try(Row, "Descricao", "")
            Dim VidaUtilInventario As Double = 0
            Dim TipoContaReceitaDespesa As String = ""
            Dim BLC_DR1 As String = ""
            Dim BLC_DR2 As String = ""
            Dim SinalNegativo As Boolean = False
            Dim ContaIGEFEOficial As String = ""
            If AnoEconomico >= 2017 Then VidaUtilInventario = DataRows.Try(Row, D_ContasPOC.Columns.VidaUtilInventario, 0.0R)
            If AnoEconomico >= 2018 Then
                TipoContaReceitaDespesa = DataRows.Try(Row, "TipoContaReceitaDespesa", "")
                BLC_DR1 = DataRows.Try(Row, "BLC_DR1", "")
                BLC_DR2 = DataRows.Try(Row, "BLC_DR2", "")
                SinalNegativo = DataRows.Try(Row, "SinalNegativo", False)
                ContaIGEFEOficial = DataRows.Try(Row, D_ContasPOC.Columns.ContaIGEFEOficial, "")
            End If
            Lista.Add(New DTOContas(DataRows.Try(Row, "PK_ContaPOC", 0), DataRows.Try(Row, "CodigoConta", ""), Descricao,
                                    DataRows.Try(Row, "Ativa", False), DataRows.Try(Row, "Deleted", False),
                                    DataRows.Try(Row, "Classificacao", ""), DataRows.Try(Row, "ClassificacaoAA", ""),
                                    TryGetFonteFinancDaConta(Descricao), TryGetAtividadeDaConta(Descricao),
                                    VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo, ContaIGEFEOficial, False))
        Next
        Return Lista
    End Function

End Class
End Namespace
