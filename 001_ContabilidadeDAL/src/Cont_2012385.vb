' Update 2012.385 finds the 2019 year row of economic classification 02/02/20P that is still in
' block 'E' and moves it to block 'G'. It then moves every 2019 budget value on that
' classification that is still in block 'E' to 'G' as well. The first query decides whether
' anything runs: with no match, or with a zero key, ChildRun returns before any UPDATE. Each
' UPDATE stamps ModifiedOn and ModifiedBy with _LogVersao.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012385
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.385"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Esta linha já tinha sido actualizada ... vamos alterar-lhe o bloco
        Dim StrSql As String = ""
        StrSql = "SELECT D_ClassificacaoEconomica.PK_ClassificacaoEconomica, D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
        StrSql &= "FROM D_ClassificacaoEconomica INNER JOIN "
        StrSql &= "D_ClassificacaoEcAnoEc ON D_ClassificacaoEconomica.PK_ClassificacaoEconomica = D_ClassificacaoEcAnoEc.FK_Classificacao_Economica "
        StrSql &= "WHERE (D_ClassificacaoEconomica.Classif1 = '02') AND (D_ClassificacaoEconomica.Classif2 = '02') AND (D_ClassificacaoEconomica.Classif3 = '20P') AND "
        ' Because of the Bloco = 'E' filter, a rerun finds no row once the block is 'G', so the
        ' later steps are skipped.
        StrSql &= "(D_ClassificacaoEcAnoEc.AnoEconomico = 2019) AND (D_ClassificacaoEcAnoEc.Bloco = 'E')"
        Dim dtClassERr As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        If dtClassERr.Rows.Count = 0 Then Exit Sub
        ' Only the first row is used; if several year rows match, the others stay in block 'E'.
        Dim IdClassificacao As Integer = dtClassERr.Rows(0).Try("PK_ClassificacaoEconomica", 0)
        Dim IdClassificacaoAnoEc As Integer = dtClassERr.Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
        ' A zero from Try's default ends the update here rather than issuing UPDATEs against key
        ' 0.
        If IdClassificacao = 0 OrElse IdClassificacaoAnoEc = 0 Then Exit Sub

        'Xorigem
        StrSql = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = 'G', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ClassificacaoEcAnoEc = " & IdClassificacaoAnoEc & ") "
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        'Xinscr
        StrSql = "SELECT E_OrcamentoValores.PK_OrcamentoValor "
        StrSql &= "FROM E_OrcamentoValores INNER JOIN "
        StrSql &= "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
        ' Budget values are reached through E_Orcamento because the year sits on the budget
        ' header. Only values still in block 'E' are selected, and each is then updated by its own
        ' key.
        StrSql &= "WHERE (E_OrcamentoValores.FK_ClassificacaoEconomica = " & IdClassificacao & ") AND (E_Orcamento.AnoEconomico = 2019) AND (E_OrcamentoValores.Bloco = 'E') "
        dtClassERr = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        For Each DRow As DataRow In dtClassERr.Rows
            Dim IdOrcamentoValor As Integer = DRow.Try("PK_OrcamentoValor", 0)
            StrSql = "UPDATE E_OrcamentoValores SET Bloco = 'G', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_OrcamentoValor = " & IdOrcamentoValor & ") "
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.385"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 2, 12, 17, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
