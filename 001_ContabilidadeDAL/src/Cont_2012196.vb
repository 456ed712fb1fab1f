' For each economic year in D_FonteFinanciamento at or above the query's threshold, has the shared
' helper check budget rubric 06.07.01.01.10 under funding sources 123 and 123019. Years read as 0
' are skipped, and Run delegates to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic


Friend Class Cont_2012196
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.196"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim strSql As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2017 "
        Dim ANOS_RegistosTotal As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Dim AnoEconomico As Integer

        For Each rw As DataRow In ANOS_RegistosTotal.Rows
            AnoEconomico = rw.Try("AnoEconomico", 0)

            If AnoEconomico = 0 Then Continue For

            '========================= VERIFICA RUBRICAS ORCAMENTAIS ================================================================
            DAL.ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam("123", "5", "06.07.01.01.10", AnoEconomico, _LogVersao)
            ' This call uses the same rubric and arguments as the one above, for the second
            ' source. Because the year query is DISTINCT, each year gets exactly one pair of
            ' checks even when it has many funding-source rows.
            DAL.ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam("123019", "5", "06.07.01.01.10", AnoEconomico, _LogVersao)

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.196"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 17, 18, 50, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
