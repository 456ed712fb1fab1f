' Stock service (ExistenciasService), written from its callers in ValidacaoService.21 and ValidacaoServiceNew.5.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class ExistenciasService

    ''' <summary>
    ''' Uma linha das existências de um trimestre: conta POC, valor inicial e valor final.
    ''' </summary>
    Public Class DTOExistenciaTrimestre
        Public Property _NomeProduto As String
        Public Property _ContaPOC As String
        Public Property _ExistInicialFinal As Double
        Public Property _ValorFinalExistencias As Double
    End Class

    ''' <summary>
    ''' As linhas das existências gravadas do ano e trimestre (P_Existencias/P_ExistenciasValores, lidas como em
    ''' ValidadorContaGerenciaService_V2): TotalInicial como valor inicial e TotalFinal como valor final. Os três indicadores são
    ''' passados sempre a False pelos chamadores e não mudam a leitura.
    ''' </summary>
    Public Function GetExistenciasDoTrimestre(AnoEconomico As Integer, Trimestre As Integer, Indicador1 As Boolean, Indicador2 As Boolean, Indicador3 As Boolean) As List(Of DTOExistenciaTrimestre)
        Dim Lista As New List(Of DTOExistenciaTrimestre)
        Dim StrSql As String = DB.Select(P_ExistenciasValores.NomeProdutoColumn.QualifiedName, P_ExistenciasValores.ContaPOCColumn.QualifiedName,
                                      P_ExistenciasValores.TotalInicialColumn.QualifiedName, P_ExistenciasValores.TotalFinalColumn.QualifiedName) _
            .From(P_Existencias.Schema) _
            .InnerJoin(P_ExistenciasValores.FK_ExistenciasColumn, P_Existencias.PK_ExistenciasColumn) _
            .BuildSqlStatement()
        StrSql &= " WHERE " & P_Existencias.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & P_Existencias.FK_TrimestreColumn.QualifiedName & "=@Trimestre"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
                                    SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("Trimestre", Trimestre))
        For Each r As DataRow In dt.Rows
            Dim o As New DTOExistenciaTrimestre
            o._NomeProduto = DataRows.Try(Of String)(r, "NomeProduto", "")
            o._ContaPOC = DataRows.Try(Of String)(r, "ContaPOC", "")
            o._ExistInicialFinal = DataRows.Try(Of Double)(r, "TotalInicial", 0)
            o._ValorFinalExistencias = DataRows.Try(Of Double)(r, "TotalFinal", 0)
            Lista.Add(o)
        Next
        Return Lista
    End Function

End Class
End Namespace
