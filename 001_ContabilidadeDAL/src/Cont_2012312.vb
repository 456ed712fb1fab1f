' Sets Disponivel to 0 on the 2018 availability rows of a fixed set of sectors in the InovarAse
' database. It updates one row at a time by key and records the version in ModifiedBy. The sector
' list is the same as in update 2012.305. Any exception stops the loop and is discarded, so rows
' not yet reached keep their value. Run hands off to the inherited MotherRun.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012312
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.312"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Tornar a ser 0 as camadas nao orcamentadas Ano corrente
        Try
            Dim Sql As String

            Sql = "SELECT PK_DisponibilidadeSector "
            Sql &= "FROM E_DisponibilidadeSectorAnoEconomico "
            ' Only rows with Disponivel = 1 are read, so other non-zero values are left alone,
            ' unlike the <> 0 filter in 2012.305.
            Sql &= "WHERE (AnoEconomico = 2018) AND (FK_Sector IN (1, 2, 3, 4, 6, 7, 8, 9, 10, 14, 20, 23, 24, 30)) AND (Disponivel = 1)"
            Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, Sql, MSQL.EmptyParam)

            For Each dr As DataRow In dt.Rows
                Dim pk As Integer = DataRows.Try(dr, "PK_DisponibilidadeSector", 0)
                Sql = "UPDATE E_DisponibilidadeSectorAnoEconomico SET Disponivel = 0, ModifiedOn = GETDATE(), ModifiedBy = 'Contabilidade - " & _LogVersao & "' WHERE (PK_DisponibilidadeSector = " & pk & ")"
                MSQL.X(ConnString.SubsonicProviderHelpers.InovarAse, Sql, MSQL.EmptyParam)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Function Version() As String
        Return "2012.312"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 2, 8, 18, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
