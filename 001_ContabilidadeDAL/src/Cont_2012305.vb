' Moves aside the M_Balancete rows for periods 0 and 13 of economic years from 2017 by negating
' year and period and setting FK_Escola to -1. It then sets Disponivel to 0 for a fixed set of
' sectors, from 2018 onward, in the InovarAse database.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012305
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.305"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Sql As String

        Sql = "SELECT PK_Balancete FROM M_Balancete WHERE (AnoEconomico >= 2017) AND (Mes IN (0, 13)) "

        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_Balancete", 0)
            ' Example: a row with AnoEconomico 2018 and Mes 13 becomes -2018 and -13, so the
            ' positive-year filter above no longer matches it and a rerun leaves it alone.
            Sql = "UPDATE M_Balancete SET FK_Escola = -1, AnoEconomico = -1 * AnoEconomico, Mes = -1 * Mes WHERE (PK_Balancete = " & pk & ")"
            MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        Next

        Try
            '' Camada DISPONIBILIDADE

            '' A partir de 2018 -> Disponibilidade = 0
            Sql = "UPDATE E_DisponibilidadeSectorAnoEconomico SET Disponivel = 0, ModifiedON = GETDATE(), ModifiedBY = 'Contabilidade - " & _LogVersao & "' " &
                "WHERE (AnoEconomico >= 2018) AND (Disponivel <> 0) AND (FK_Sector IN (1, 2, 3, 4, 6, 7, 8, 9, 10, 14, 20, 23, 24, 30)) "

            ' This statement uses the InovarAse connection, not Contabilidade. An exception here
            ' is discarded, and ChildRun still returns normally.
            MSQL.X(ConnString.SubsonicProviderHelpers.InovarAse, Sql, MSQL.EmptyParam)

        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Function Version() As String
        Return "2012.305"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 1, 22, 16, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
