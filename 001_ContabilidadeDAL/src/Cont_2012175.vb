' Registers one state revenue rubric, classification 07.02.99.99.10, in every economic year from
' 2016 onward that appears in D_FonteFinanciamento. It calls CriaNovaRubricaReceitaEstado once per
' distinct year, with a fixed code, level, descriptions and update label.
Imports ContabilidadeDAL.DAL.ActualizacoesFuncoes
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012175
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim Query As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2016 "
        Dim DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)


        For Each Row As DataRow In DT.Rows
            Dim Ano = DataRows.Try(Of Integer)(Row, "AnoEconomico", 0)
            ' DataRows.Try returns 0 when the year cannot be read, and such rows are skipped
            ' instead of creating a rubric for year 0.
            If Ano = 0 Then Continue For

            CriaNovaRubricaReceitaEstado("123019", 5, "07.02.99.99.10", "Serviços (Ministério da Educação)", "Serviços", Ano, "INOVAR ATUALIZACAO 2012.175")
        Next


    End Sub

    Public Overrides Function Version() As String
        Return "2012.175"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 11, 23, 14, 45, 0)
        End Get

    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub

End Class
