' Adds revenue heading 07.01.07.01.10 under financing source 123 for each economic year from 2018
' found in D_FonteFinanciamento. It then makes sure the 2018 revenue budget for that source
' carries a zero-valued line for the heading. ChildRun overrides the base hook and does all of
' this work. Run, the IUpdateBD entry point, hands off to the inherited MotherRun. The second part
' looks up the source key and the heading key in turn, and ends quietly as soon as one of them,
' the budget or a needed row is missing.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012304
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.304"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Cont_2012304 - Alteracoes no PTA (futuras)
        'a) Criar nova conta em Rec.Estado:
        'Ano atual e à frente 
        '- 123 (5: Receitas Próprias) 
        '- 07.01.07.01.10 - ('Produtos alimentares e bebidas (bufete));
        ' e adicioná-la ao PTA
        Dim Sql As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2018 "
        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim AnoEconomico As Integer = DataRows.Try(dr, "AnoEconomico", 0)
            ' A year that reads as 0 is skipped, so no heading is created for it.
            If AnoEconomico = 0 Then Continue For

            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "07.01.07.01.10", "Produtos Alimentares e Bebidas (Bufete)", "PAB-Bufete", AnoEconomico, _LogVersao)
        Next

        Dim svc As New DAL.TabelasService
        Dim pkfonte As Integer = svc.GetPKFonteFinanciamentoPeloNumero(2018, "123")
        If pkfonte = 0 Then Exit Sub

        ' Grouping on the only selected column removes duplicate keys; only the first returned row
        ' is used below.
        Sql = "SELECT PK_ReceitaEstado FROM D_ReceitasEstado WHERE (AnoEconomico = 2018) AND (FK_FonteFinanciamento = " & pkfonte & ") AND (Rubrica = '07.01.07.01.10') GROUP BY PK_ReceitaEstado"

        dt = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        Dim pkReceita As Integer = 0
        ' The Rows.Count guard avoids indexing an empty table; a zero key ends the update.
        If dt.Rows.Count > 0 Then pkReceita = DataRows.Try(dt.Rows(0), "PK_ReceitaEstado", 0)
        If pkReceita = 0 Then Exit Sub

        ' Lists each 2018 revenue budget of this source, paired with every revenue heading already
        ' among its value lines, one row per pair.
        Sql = "SELECT E_OrcamentoReceita.PK_OrcamentoReceita, E_OrcamentoReceitaValores.FK_ReceitaEstado "
        Sql &= "FROM E_OrcamentoReceita INNER JOIN "
        Sql &= "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
        Sql &= "WHERE (E_OrcamentoReceita.AnoEconomico = 2018) AND (E_OrcamentoReceita.FK_FonteFinanciamento = " & pkfonte & ") "
        Sql &= "GROUP BY E_OrcamentoReceita.PK_OrcamentoReceita, E_OrcamentoReceitaValores.FK_ReceitaEstado "

        dt = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        If dt.Rows.Count = 0 Then Exit Sub
        ' The filter runs in memory on the pairs just read: if any pair already uses pkReceita,
        ' nothing is inserted, so a second run adds no duplicate line.
        Dim drs() As DataRow = dt.Select("FK_ReceitaEstado = " & pkReceita & "")
        If drs Is Nothing OrElse drs.Count = 0 Then
            '' Get FK_OrcamentoReceita
            Dim FKOR As Integer = DataRows.Try(dt.Rows(0), "PK_OrcamentoReceita", 0)
            ' The budget key comes from the first row only, so if several 2018 budgets exist for
            ' this source, only that one gets the new line, with ValorOrcamentado 0 and the
            ' version text as creator and modifier.
            Sql = "INSERT INTO E_OrcamentoReceitaValores (FK_OrcamentoReceita, FK_ReceitaEstado, Rubrica, Descricao, ValorOrcamentado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            Sql &= "VALUES (" & FKOR & ", " & pkReceita & ", '07.01.07.01.10', 'Produtos Alimentares e Bebidas (Bufete)', 0, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
            MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.304"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 1, 19, 12, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
