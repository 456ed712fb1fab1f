' Lists staff workload entries whose first level is 'Cargo' and reports each one as a data error.
' Check_CargosInvalidos builds a grouped SQL query over the workload header and its value rows. It
' runs the query with the fiscal year and the year before as parameters. Each returned group then
' becomes a DTOValidadorDadosGerais entry with a location and a message.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidacaoService


#Region "Check_CargosInvalidos"
    Private Function Check_CargosInvalidos(ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim erros As New List(Of DTOValidadorDadosGerais)
        ' Years before 2016 are never checked, and the caller gets an empty list, not Nothing.
        If (AnoEconomico < 2016) Then Return erros

        ' Selects the header's year and month plus the per-person value columns, with summed
        ' hours. Value rows are joined to their header through the foreign key.
        Dim strSql As String = DB.Select(
                D_POCECargaHorariaPessoal.AnoColumn.QualifiedName,
                D_POCECargaHorariaPessoal.MesColumn.QualifiedName,
                D_POCECargaHorariaPessoalValores.NIFColumn.QualifiedName,
                D_POCECargaHorariaPessoalValores.NomePessoalColumn.QualifiedName,
                D_POCECargaHorariaPessoalValores.DocenteColumn.QualifiedName,
                "SUM(" & D_POCECargaHorariaPessoalValores.HorasColumn.QualifiedName & ") AS TotalHoras",
                D_POCECargaHorariaPessoalValores.Nivel1Column.QualifiedName,
                D_POCECargaHorariaPessoalValores.CodNivel5Column.QualifiedName) _
                .From(D_POCECargaHorariaPessoal.Schema) _
                .InnerJoin(D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn, D_POCECargaHorariaPessoal.PK_CargaHorariaPessoalColumn) _
                .BuildSqlStatement()

        ' For 2016 only that year is read. Later years also read the previous year, because their
        ' window starts in September of the year before.
        If AnoEconomico = 2016 Then
            strSql += "WHERE " & D_POCECargaHorariaPessoalValores.Nivel1Column.QualifiedName & " LIKE 'Cargo' AND " & D_POCECargaHorariaPessoal.AnoColumn.QualifiedName & "=@AnoEconomico "
        Else
            strSql += "WHERE " & D_POCECargaHorariaPessoalValores.Nivel1Column.QualifiedName & " LIKE 'Cargo' AND " & D_POCECargaHorariaPessoal.AnoColumn.QualifiedName & " BETWEEN @AnoEconomico1 AND @AnoEconomico "
        End If


        ' Every selected column that is not aggregated is listed here so that SUM is valid. This
        ' yields one row per year, month, person, teacher flag and level codes.
        strSql += "GROUP BY " & D_POCECargaHorariaPessoal.AnoColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoal.MesColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoalValores.NIFColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoalValores.NomePessoalColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoalValores.DocenteColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoalValores.Nivel1Column.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoalValores.CodNivel5Column.QualifiedName & " "
        strSql += "ORDER BY " & D_POCECargaHorariaPessoal.AnoColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoal.MesColumn.QualifiedName & ","
        strSql += D_POCECargaHorariaPessoalValores.NomePessoalColumn.QualifiedName

        ' Both parameters are always passed, and the 2016 query leaves AnoEconomico1 unused.
        Dim dtCargaHorarias As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("AnoEconomico1", (AnoEconomico - 1)))

        For Each r As DataRow In dtCargaHorarias.Rows
            Dim ano As Integer = DataRows.Try(r, D_POCECargaHorariaPessoal.Columns.Ano, 0)
            Dim mes As Integer = DataRows.Try(r, D_POCECargaHorariaPessoal.Columns.Mes, 0)
            ' Example for 2018: the query returns 2017 and 2018, and this drops January to August
            ' 2017, leaving September 2017 to December 2018. For 2016 no row has year 2015, so
            ' nothing is skipped.
            If ((ano = (AnoEconomico - 1)) AndAlso (mes < 9)) Then Continue For

            Dim NIF As String = DataRows.Try(Of String)(r, D_POCECargaHorariaPessoalValores.Columns.NIF, "")
            Dim NomePessoal As String = DataRows.Try(Of String)(r, D_POCECargaHorariaPessoalValores.Columns.NomePessoal, "")
            Dim Docente As Boolean = DataRows.Try(Of Boolean)(r, D_POCECargaHorariaPessoalValores.Columns.Docente, False)
            Dim Horas As Double = DataRows.Try(Of Double)(r, "TotalHoras", 0.0)
            Dim Nivel1 As String = DataRows.Try(Of String)(r, D_POCECargaHorariaPessoalValores.Columns.Nivel1, "")
            Dim codNivel5 As String = DataRows.Try(Of String)(r, D_POCECargaHorariaPessoalValores.Columns.CodNivel5, "")

            ' The month is zero-padded, so year 2018, month 3 gives "Ano 2018, Mes 03, NIF ...".
            Dim Linha As String = "Ano " & ano & ", Mes " & mes.ToString.PadLeft(2, "0"c) & ", NIF " & NIF
            Dim Erro As String = "Funcionário: " & NomePessoal & ", com cargo sem contaPOC definida"
            ' The prefix switches from employee to teacher when Docente is set.
            If Docente Then Erro = "Docente: " & NomePessoal & ", com cargo sem contaPOC definida"

            erros.Add(New DTOValidadorDadosGerais(0, Linha, Erro))
        Next

        Return erros
    End Function
#End Region

End Class
End Namespace
