' Moves 2023 rows of m_receitasnaocobradas with financing source 541017 from revenue
' classification 06.05.01.99.77 to 06.05.01.OD.00. ChildRun first collects the affected keys, then
' looks up the D_RubricasOrcamentais key for the new code. Only when both are found does it
' rewrite each row and then the m_lancamentopoc_2023 rows whose ContaPoc embeds the old code. A
' rewritten row no longer matches the first query, so a later run finds nothing and stops.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012542
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.542"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim str As String = ""
        Dim dt As New DataTable

        'guias de reposição de saldos em que o código do plano de contas da receita foi corrigido de "06.05.01.99.77" para "06.05.01.OD.00"
        str = "select m_receitasnaocobradas.PK_ReceitaNaoCobrada "
        str += "FROM m_receitasnaocobradas "
        str += "where (m_receitasnaocobradas.anoeconomico = 2023) and (ClassificacaoReceita='06.05.01.99.77') and (FonteFinanciamento = 541017)"
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)

        ' Exits with nothing changed when no row still has the old classification, which is also
        ' the outcome of any repeat run.
        If dt.Rows.Count = 0 Then Exit Sub

        'vai buscar o pk_rubrica orçamento para o codigo 06.05.01.OD.00
        str = "SELECT D_RubricasOrcamentais.PK_RubricaOrcamental "
        str += "FROM D_RubricasOrcamentais INNER JOIN "
        str += "D_ReceitasEstado ON D_RubricasOrcamentais.FK_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado INNER JOIN "
        str += "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        str += "WHERE (D_ReceitasEstado.AnoEconomico = 2023) AND (D_FonteFinanciamento.NumFonteFinanciamento = 541017) AND (D_ReceitasEstado.Rubrica = '06.05.01.OD.00') "

        Dim dt_ro As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        Dim pk_ro As Integer = 0
        If dt_ro.Rows.Count > 0 Then
            pk_ro = dt_ro.Rows(0).Try("PK_RubricaOrcamental", 0)
        End If

        ' pk_ro stays 0 when the join returns no row or its first row yields 0, and the routine
        ' then stops before any UPDATE, so no row is moved without a rubric key; only the first
        ' row is used if the join returns several.
        If pk_ro = 0 Then Exit Sub

        Dim nm_cr As Integer
        ' Each row is updated before its m_lancamentopoc_2023 rows are looked up; that lookup
        ' filters on fk_receitanaocobrada and ContaPoc, not on the classification just changed, so
        ' this order does not alter which rows it finds.
        For Each dr As DataRow In dt.Rows

            nm_cr = dr.Try("PK_ReceitaNaoCobrada", 0)

            'atualizar a guia
            str = "UPDATE m_receitasnaocobradas " +
                  "SET FK_RubricaOrcamental = " + pk_ro.ToString + ", " +
                  "ClassificacaoReceita = '06.05.01.OD.00', " +
                  "ModifiedON = GETDATE(), " +
                  "ModifiedBy = '" + _LogVersao + "' " +
                  "WHERE (PK_ReceitaNaoCobrada = " + nm_cr.ToString + ") "
            ' Key and code are set in one statement; nm_cr and pk_ro are integers, so the spliced
            ' text holds only digits.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)

            'update do movimento contabilistico
            str = "select PK_LancamentoPOC, ContaPoc from m_lancamentopoc_2023 where " +
                  "(fk_receitanaocobrada = " + nm_cr.ToString + ") AND " +
                  "(ContaPoc like '%#541017_000_06.05.01.99.77_017%')"

            ' In LIKE each _ matches any single character, while the Replace below is literal and
            ' case-sensitive (CompareMethod.Binary), so a ContaPoc that differs from the text at
            ' those positions is written back unchanged.
            Dim dt_m As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)

            Dim n As String
            Dim p As String
            Dim nm_m As Integer
            For Each dr_m As DataRow In dt_m.Rows
                nm_m = dr_m.Try("PK_LancamentoPOC", 0)
                p = dr_m.Try("ContaPoc", "")

                'dar replace para substituir a parte 06.05.01.99.77 pela 06.05.01.OD.00
                n = Replace(p, "#541017_000_06.05.01.99.77_017", "#541017_000_06.05.01.OD.00_017", , , CompareMethod.Binary)
                'atualizar a linha em m_lancamentopoc
                str = "UPDATE m_lancamentopoc_2023 " +
                      "SET ContaPoc = '" + Replace(n, "'", "''") + "', " +
                      "ModifiedOn = GETDATE(), " +
                      "ModifiedBy = '" + _LogVersao + "' " +
                      "WHERE (PK_LancamentoPOC = " + nm_m.ToString + ") "
                ' Replace(n, "'", "''") doubles single quotes so the account text stays one SQL
                ' string literal; for example, ...#541017_000_06.05.01.99.77_017... becomes
                ' ...#541017_000_06.05.01.OD.00_017..., with the rest of ContaPoc kept.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            Next
        Next


    End Sub

    Public Overrides Function Version() As String
        Return "2012.542"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 3, 14, 50, 0)
        End Get
    End Property
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
