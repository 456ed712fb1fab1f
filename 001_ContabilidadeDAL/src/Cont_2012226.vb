''' <summary>
''' Renames chart-of-accounts descriptions and moves ledger entries between fixed account codes as
''' one numbered database update step. ChildRun sends five standalone UPDATE statements to the
''' Contabilidade connection through SQL.X, with no parameters. Version and CreatedOn identify the
''' step, and Run hands off to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012226
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.226"

#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        ' REPLACE swaps only the matched prefix and keeps whatever text follows it. The LIKE guard
        ' limits the rewrite to descriptions that start with that prefix. Each changed row is
        ' stamped with _LogVersao in ModifiedBy.
        strSql = "UPDATE  D_ContasPOC SET Descricao = REPLACE(Descricao, 'Prestações Sociais - Docente', 'Parentalidade - Docente'), ModifiedON = GETDATE(), ModifiedBy ='" & _LogVersao & "' WHERE (Descricao LIKE 'Prestações Sociais - Docente%')"
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        ' This runs after the longer 'Docente' rename, so the shorter 'Doc' prefix only catches
        ' rows the first statement left unchanged.
        strSql = "UPDATE  D_ContasPOC SET Descricao = REPLACE(Descricao, 'Prestações Sociais - Doc', 'Parentalidade - Doc'), ModifiedON = GETDATE(), ModifiedBy ='" & _LogVersao & "' WHERE (Descricao LIKE 'Prestações Sociais - Doc%')"
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)


        ' Each of the three statements moves the entries of one account family from one code to
        ' another, only for AnoEconomico 2017. A rerun finds nothing left to move.
        strSql = "UPDATE M_LancamentoPOC SET ContaPOC = '023.1310331#111_192_01.03.10P0A0' WHERE (ContaPOC = '023.1310231#111_192_01.03.10P0A0') AND (AnoEconomico = 2017)"
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        strSql = "UPDATE M_LancamentoPOC SET ContaPOC = '026.1310331#111_192_01.03.10P0A0' WHERE (ContaPOC = '026.1310231#111_192_01.03.10P0A0') AND (AnoEconomico = 2017)"
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        strSql = "UPDATE M_LancamentoPOC SET ContaPOC = '027.1310331#111_192_01.03.10P0A0' WHERE (ContaPOC = '027.1310231#111_192_01.03.10P0A0') AND (AnoEconomico = 2017)"
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.226"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 3, 31, 17, 11, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region


End Class
