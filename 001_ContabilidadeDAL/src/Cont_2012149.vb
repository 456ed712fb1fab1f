' Adds funding source 242019 and five revenue rubrics under it for each economic year from 2016
' onward listed in D_FonteFinanciamento. For each distinct year the source is created first, then
' each rubric is created through ActualizacoesFuncoes with its code, description, short name and
' the same audit text. Run forwards to MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012149
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.149"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String
        Dim anos As DataTable
        sql = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2016 "
        anos = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        For Each dr As DataRow In anos.Rows
            Dim ano As Integer = DataRows.Try(dr, "AnoEconomico", 0)
            ' A year of 0 is the fallback for a missing value, so it is skipped rather than
            ' creating records for year 0.
            If ano = 0 Then
                Continue For
            End If
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("242019", ano, "INOVAR ATUALIZACAO 2012.149", 0)
            ' Each call repeats the source number and the constant 5, changing only the rubric
            ' code and texts. Two rubrics carry an empty short name.
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "06.06.03.01.10", "Fundo Social Europeu (ME)", "FSE", ano, "INOVAR ATUALIZACAO 2012.149")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", ano, "INOVAR ATUALIZACAO 2012.149")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", ano, "INOVAR ATUALIZACAO 2012.149")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", ano, "INOVAR ATUALIZACAO 2012.149")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", ano, "INOVAR ATUALIZACAO 2012.149")
        Next
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 4, 11, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
