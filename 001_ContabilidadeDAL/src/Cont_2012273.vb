' Adds two classification columns to D_ContasPOC and fills one of them, renames one account, then
' moves cancellation entries on M_LancamentoPOC from general accounts to more detailed ones. One
' target account depends on the UsaContaTesouro flag read from D_Escola, so that query must run
' before the statements that use it. Every statement stamps ModifiedBy with _LogVersao, and Run
' hands off to the inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Class Cont_2012273 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.273"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The columns must be created before the UPDATE below refers to them.
        CriaCampo("Classificacao", "D_ContasPOC", "VARCHAR(100)", "''")
        CriaCampo("ClassificacaoAA", "D_ContasPOC", "VARCHAR(100)", "''")
        Dim strSQL As String
        ' Only rows whose ClassificacaoAA is still '' are set, so a value already stored there is
        ' left as it is if this runs again.
        strSQL = "update D_ContasPOC set ClassificacaoAA = '01.02.04B009', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (Classificacao = '01.02.04B000') AND (ClassificacaoAA = '') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "update D_ContasPOC set Descricao = 'Material de consumo clinico', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (CodigoConta = '6229812') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        Dim UsaContaTesouro As Boolean = False
        ' GROUP BY returns each distinct UsaContaTesouro value once; only the first returned row
        ' is read, and with no rows the flag stays False.
        strSQL = "SELECT UsaContaTesouro FROM D_Escola GROUP BY UsaContaTesouro"
        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        If DT.Rows.Count > 0 Then
            ' False is passed as the fallback for DataRows.Try.
            UsaContaTesouro = DataRows.Try(DT.Rows(0), "UsaContaTesouro", False)
        End If


        Dim str1 As String = "UPDATE M_LancamentoPOC SET ContaPOC = '7422112', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' The target account for the 02.02.01.01.10 cancellation depends on the flag: 7412111 when
        ' UsaContaTesouro is True, otherwise 7422111, while the 02.02.05.01.10 one always goes to
        ' 7422112.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7412111", "7422111") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str1, SQL.EmptyParam)


        ' Same pattern for FCREQPES cancellations labelled 'ReqP (Anulação)': 74111 becomes 741111
        ' and 74211 becomes 742111, both sent in one batch.
        str1 = "UPDATE M_LancamentoPOC SET ContaPOC = '741111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74111') AND (DescricaoLancamento = 'ReqP (Anulação)'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '742111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74211') AND (DescricaoLancamento = 'ReqP (Anulação)'); "

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str1, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.273"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 9, 5, 15, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
