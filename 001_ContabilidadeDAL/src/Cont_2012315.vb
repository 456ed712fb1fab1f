' Soft-removes zero-valued state revenues of funding source 119 for the fixed economic year, then
' soft-removes the zero-valued revenue budget values that point at them. Rows are not deleted:
' school is set to -1 and year and foreign keys are negated, so queries by year and positive key,
' like the ones here, no longer find them. The first loop collects the revenue keys that the
' second query needs for its IN filter, so the two passes must run in this order. When the funding
' source is unknown, nothing is changed.
Imports SubSonic
Imports Inovar.MOD.Configuracoes
Imports Inovar.MOD.Comum
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012315
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ' ReSharper disable once InconsistentNaming
    Dim _LogVersao As String = "Atualizacao 2012.315"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim svcTabelas As New DAL.TabelasService()
        ' The funding-source key is resolved from its number for the year. A result of 0 means it
        ' was not found, and the update returns without changes.
        Dim FKFonte119 = svcTabelas.GetPKFonteFinanciamentoPeloNumero(2018, "119")
        If FKFonte119 = 0 Then Exit Sub
        Dim strSql As String
        '** Apagar as receitas 119 
        strSql = "SELECT PK_ReceitaEstado, PK_RubricaOrcamental "
        strSql = strSql & "FROM D_ReceitasEstado INNER JOIN "
        strSql = strSql & "D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
        ' Revenues are joined to their budget rubrics, and a row qualifies only when the rubric
        ' value is 0. Rubric 06.03.01.01.10 is always kept. A revenue with several zero rubrics
        ' appears once per rubric, so lst may hold the same key twice.
        strSql = strSql & "WHERE (D_ReceitasEstado.AnoEconomico = 2018) AND (D_ReceitasEstado.FK_FonteFinanciamento = " & FKFonte119 & ") AND (D_ReceitasEstado.Rubrica <> '06.03.01.01.10') AND (D_RubricasOrcamentais.Valor = 0)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Dim lst As New List(Of Integer)
        For Each row As DataRow In dt.Rows
            Dim pkR As Integer = row.Try("PK_ReceitaEstado", 0)
            Dim pkRubrica As Integer = row.Try("PK_RubricaOrcamental", 0)
            lst.Add(pkR)
            ' The AnoEconomico = 2018 guard makes a repeated revenue key match only once. Without
            ' it, a second pass would negate the year and funding source back to positive.
            strSql = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -1*AnoEconomico, FK_FonteFinanciamento = -1*FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = '" & Me._LogVersao & "' WHERE (PK_ReceitaEstado = " & pkR & ") AND (AnoEconomico = 2018) "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            ' The rubric is detached from its revenue by negating the link: FK_ReceitaEstado 57
            ' becomes -57. Year and school are changed the same way as the revenue.
            strSql = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -1*AnoEconomico, FK_ReceitaEstado = -1* FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = '" & Me._LogVersao & "' WHERE (PK_RubricaOrcamental = " & pkRubrica & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Next
        ' The second pass runs only when at least one revenue was soft-removed in this run.
        If lst.Count > 0 Then
            strSql = "SELECT E_OrcamentoReceitaValores.PK_OrcamentoReceitaValor "
            strSql = strSql & "FROM E_OrcamentoReceita INNER JOIN "
            strSql = strSql & "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
            ' lst still holds the original positive revenue keys, which are what
            ' E_OrcamentoReceitaValores stores, because that table is untouched until the loop
            ' below. DAL.UtilService.BuildIN turns the list into the IN filter. Only zero budgeted
            ' values under budgets of the same year and source qualify.
            strSql = strSql & "WHERE (E_OrcamentoReceita.AnoEconomico = 2018) AND (E_OrcamentoReceita.FK_FonteFinanciamento = " & FKFonte119 & ") AND (E_OrcamentoReceitaValores.ValorOrcamentado = 0) AND (E_OrcamentoReceitaValores.FK_ReceitaEstado IN " & DAL.UtilService.BuildIN(lst, "") & ")"
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            For Each row As DataRow In dt.Rows
                Dim pk As Integer = row.Try("PK_OrcamentoReceitaValor", 0)
                ' The value row is detached by negating both its budget link and its revenue link,
                ' matching the revenue and rubric changes above.
                strSql = "UPDATE E_OrcamentoReceitaValores SET FK_OrcamentoReceita = -1*FK_OrcamentoReceita, FK_ReceitaEstado = -1*FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = '" & Me._LogVersao & "' WHERE (PK_OrcamentoReceitaValor = " & pk & ") "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            Next
        End If
    End Sub

    Public Overrides Function Version() As String
        Return "2012.315"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 02, 15, 16, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it passes the school key on to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        MotherRun(pkEscola)

    End Sub

End Class
