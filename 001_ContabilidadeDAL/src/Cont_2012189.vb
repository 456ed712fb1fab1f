' For every economic year in D_FonteFinanciamento at or above the query's threshold, creates
' funding sources 121019 and 288019 and gives each the same two state revenue rubrics. It then
' deletes duplicated accounts from D_ContasPOC and logs their keys in D_LOG. Reads go through
' SQL.Q and writes through SQL.X on the Contabilidade connection. Run delegates to the inherited
' MotherRun.
Imports System.Data.SqlClient
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Friend Class Cont_2012189
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into CreatedBy/ModifiedBy and passed to every helper call, marking the rows this
    ''' update touched.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.189"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2017 "
        Dim ANOS_RegistosTotal As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Dim AnoEconomico As Integer

        For Each rw As DataRow In ANOS_RegistosTotal.Rows
            ' A year read as 0, the fallback given to Try, is skipped rather than used to create
            ' records.
            AnoEconomico = rw.Try("AnoEconomico", 0)

            If AnoEconomico = 0 Then Continue For

            ' The source comes first, then its two rubrics; the 288019 block repeats the same
            ' rubric pair for the second source.
            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121019", AnoEconomico, _LogVersao, 0)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", AnoEconomico, _LogVersao)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", AnoEconomico, _LogVersao)

            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("288019", AnoEconomico, _LogVersao, 0)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", AnoEconomico, _LogVersao)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", AnoEconomico, _LogVersao)

        Next


        '==================== APAGA CONTAS DUPLICADAS ================================================================
        strSql = "select PK_ContaPOC from D_ContasPOC where (PK_ContaPOC in ( select min(PK_ContaPOC) from D_ContasPOC group by CodigoConta having COUNT(CodigoConta)>1)) "
        ' For each CodigoConta that occurs more than once, the subquery picks only its lowest
        ' PK_ContaPOC. A code held by PKs 10, 25 and 40 yields just 10, so one run deletes one row
        ' per duplicated code.
        Dim VER_Registos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        If VER_Registos.Rows.Count > 0 Then
            Dim sqlApaga As New Text.StringBuilder

            Dim IDs As New Text.StringBuilder

            Dim PK_ContaPOC As Integer
            For Each RGT As DataRow In VER_Registos.Rows
                PK_ContaPOC = RGT.Try("PK_ContaPOC", 0)

                sqlApaga.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & PK_ContaPOC & "); ")

                IDs.Append(PK_ContaPOC & ";")
            Next

            ' The log row is inserted before the deletes run. RegistoLOG keeps the keys as
            ' "10;25;" text, and Mid keeps only its first 500 characters.
            If sqlApaga.Length > 0 Then
                strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                strSql += "VALUES (2017, 'APAGOU CONTAS POC DUPLICADAS','" & Mid(IDs.ToString, 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlApaga.ToString, 6000, New List(Of SqlParameter))
            End If
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.189"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 6, 17, 10, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
