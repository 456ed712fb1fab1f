' Adds a NumeroOrdem column to D_Armazem in the InovarAse database and numbers the warehouses of
' each sector from 1 upward. The step reads all warehouses first and stops if the column already
' exists. Otherwise it adds the column and sets each number with its own UPDATE. The Catch block
' decides whether a failure is ignored or undone by dropping the column.
Imports System.Data.SqlClient
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012234
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.234"
#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Records whether the ALTER succeeded, which the Catch block reads to decide what to do.
        Dim colunaAdicionada As Boolean = False
        Try
            'Adicionar o campo NumeroOrdem a D_Armazem e numerar os armazéns de cada setor
            Dim strSql As String
            strSql = "SELECT * FROM D_Armazem "
            ' These rows are read before the column exists, so they lack NumeroOrdem; only
            ' PK_Armazem and FK_Setor are used from them.
            Dim dtArmazens As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, strSql, MilaLia.Core.SQL.EmptyParam)

            ' If the column already exists, the step has already run, so it does nothing and stays
            ' safe to repeat.
            If VerificaExisteCampoTabela("D_Armazem", "NumeroOrdem", ConnString.SubsonicProviderHelpers.InovarAse) Then Exit Sub

            MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.InovarAse, "ALTER TABLE D_Armazem ADD NumeroOrdem INT NULL ", MilaLia.Core.SQL.EmptyParam)
            colunaAdicionada = True

            Dim setores As List(Of Integer) = dtArmazens.Distinct("FK_Setor").ToList

            For Each setor As Integer In setores
                ' The counter restarts at zero for every sector.
                Dim cont As Integer = 0
                ' Ordering by ascending key sets the numbers: a sector with warehouses 40, 42 and
                ' 45 gets 1, 2 and 3.
                For Each arm As DataRow In dtArmazens.Select("FK_Setor = " & setor & "", "PK_Armazem ASC")
                    cont += 1
                    Dim pk As Integer = arm.Try("PK_Armazem", 0)
                    strSql = "UPDATE D_Armazem SET NumeroOrdem = " & cont & ", ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_Armazem = " & pk & ") "
                    MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.InovarAse, strSql, MilaLia.Core.SQL.EmptyParam)
                Next
            Next
        Catch ex As Exception
            ' A failure after the column was added removes it and fails the step, so a rerun numbers
            ' the warehouses again. A failure before that, e.g. no InovarAse database, is ignored.
            If colunaAdicionada Then
                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.InovarAse, "ALTER TABLE D_Armazem DROP COLUMN NumeroOrdem ", MilaLia.Core.SQL.EmptyParam)
                Throw
            End If
        End Try

    End Sub

    Public Overrides Function Version() As String
        Return "2012.234"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 20, 15, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
