' Adds revenue heading 08.01.99.99.10 under source 123019 for each economic year from 2018 listed
' in D_FonteFinanciamento. It then creates three nonclustered indexes on
' D_POCECargaHorariaVencimentos and D_POCECargaHorariaPessoalValores. Each index is created only
' when sysindexes holds no index of that name, so a rerun does not fail on an existing index. Each
' statement sits in its own Try, so a failure on one index does not stop the others.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012307
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.307"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Sql As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2018 "
        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim AnoEconomico As Integer = DataRows.Try(dr, "AnoEconomico", 0)
            ' Rows whose year reads as 0 are skipped.
            If AnoEconomico = 0 Then Continue For

            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "08.01.99.99.10", "Outras Receitas Correntes (Min. Edu.)", "Outras ME", AnoEconomico, _LogVersao)
        Next

        ' CRIAR INDICES NAS TABELAS DO CUSTO CAPITACAO PARA ACELERAR PERFORMANCE
        Try
            ' INCLUDE keeps FK_CargaHorariaPessoalValores and CustoTipologia in the index leaf, so
            ' a search by FkFolhasVenc can read them without going to the table.
            Sql = "IF NOT EXISTS (SELECT name FROM sysindexes " &
                "WHERE name = 'idx_CargaHVenc_Folhas') " &
                "CREATE NONCLUSTERED INDEX [idx_CargaHVenc_Folhas] " &
                "ON [dbo].[D_POCECargaHorariaVencimentos] ([FkFolhasVenc]) " &
                "INCLUDE ([FK_CargaHorariaPessoalValores],[CustoTipologia])"
            MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        Catch ex As Exception

        End Try

        Try
            ' Keyed on FK_CargaHorariaPessoal and covering the primary key, for lookups from a
            ' staff record to its value rows.
            Sql = "IF NOT EXISTS (SELECT name FROM sysindexes " &
                "WHERE name = 'idx_CargaHPess_FKCarga') " &
                "CREATE NONCLUSTERED INDEX [idx_CargaHPess_FKCarga] " &
                "ON [dbo].[D_POCECargaHorariaPessoalValores] ([FK_CargaHorariaPessoal]) " &
                "INCLUDE ([PK_CargaHorariaPessoalValores])"
            MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        Catch ex As Exception

        End Try

        Try
            ' Key order matters here: FK_CargaHorariaPessoalValores comes first, then
            ' FkFolhasVenc, unlike the first index, which is keyed only on FkFolhasVenc.
            Sql = "IF NOT EXISTS (SELECT name FROM sysindexes " &
                "WHERE name = 'idx_CargaHVenc_FKCargaPVal') " &
                "CREATE NONCLUSTERED INDEX [idx_CargaHVenc_FKCargaPVal] " &
                "ON [dbo].[D_POCECargaHorariaVencimentos] ([FK_CargaHorariaPessoalValores],[FkFolhasVenc]) " &
                "INCLUDE ([CustoTipologia])"
            MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Function Version() As String
        Return "2012.307"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 2, 1, 17, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
