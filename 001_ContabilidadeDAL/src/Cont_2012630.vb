' Moves the 2025 'Guias de Reposição' revenue from rubric 15.01.01.02.10 to 15.01.01.02.09 in both
' D_ReceitasEstado and M_ReceitasNaoCobradas. The budget rubric with that description in column 6
' is looked up first, and its key narrows the second update.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Class Cont_2012630
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.630"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql = "SELECT pk_rubricaOrcamental FROM D_RubricasOrcamentais " &
           "WHERE AnoEconomico=2025 AND coluna=6 AND descricao='Guias de Reposição'"
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' With no such rubric, both updates are skipped, including the first one, which does not
        ' use the key.
        If dt.Rows.Count = 0 Then Exit Sub
        ' If several rubrics match, the first row returned is used. A key that cannot be read
        ' becomes 0.
        Dim pk As Integer = Extensions.Data.DataRows.Try(dt.Rows(0), "pk_rubricaOrcamental", 0)

        strSql = "UPDATE D_ReceitasEstado SET Rubrica='15.01.01.02.09', ModifiedOn=GETDATE(), ModifiedBy=@ut " &
              "WHERE anoEconomico=2025 AND rubrica = '15.01.01.02.10' AND Designacao='Guias de Reposição'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

        ' Filtering on the old classification means a rerun finds no rows to change.
        strSql = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita='15.01.01.02.09', ModifiedOn=GETDATE(), ModifiedBy=@ut " &
              "WHERE anoEconomico=2025 AND classificacaoReceita='15.01.01.02.10' AND numeroColunaFolhaCofre=6 AND fk_rubricaOrcamental=@pk"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao), SQL.Parameter("pk", pk))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.630"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 2, 19, 12, 26, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
