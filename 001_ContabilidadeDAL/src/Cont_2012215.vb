' Moves live 2016 balance-regularization postings from account 3826 to 3861 and from 326 to 361,
' using two independent UPDATE statements on the accounting connection. Only rows with a positive
' FK_BalancoValorSASE are touched. Each changed row gets ModifiedOn set to the current server time
' and ModifiedBy set to _LogVersao, so the update can be traced afterwards.
Imports MilaLia
Imports MilaLia.Core

Partial Class Cont_2012215
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.215"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String

        strSql = "UPDATE M_LancamentoPOC SET M_LancamentoPOC.contaPOC='3861', M_LancamentoPOC.ModifiedOn=GETDATE(),M_LancamentoPOC.ModifiedBy='" & _LogVersao & "' "
        ' The self-join finds any posting that annuls this one. Requiring both AnulacaoDePK
        ' columns to be NULL keeps only postings that neither annul another posting nor have been
        ' annulled themselves.
        strSql += "FROM M_LancamentoPOC LEFT OUTER JOIN M_LancamentoPOC La on La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        strSql += "WHERE M_LancamentoPOC.AnulacaoDePK_LancamentoPOC Is NULL And La.AnulacaoDePK_LancamentoPOC Is NULL "
        strSql += "AND M_LancamentoPOC.FK_BalancoValorSASE>0 AND M_LancamentoPOC.anoeconomico=2016 "
        strSql += "AND M_LancamentoPOC.contapoc='3826' and M_LancamentoPOC.codigoTipolancamento='" & OrigemLancamento.BALANCREG.NomeReduzido & "'"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        ' The second pass cannot pick up rows from the first, because the first pass writes 3861
        ' and this one only matches 326.
        strSql = "UPDATE M_LancamentoPOC SET M_LancamentoPOC.contaPOC='361', M_LancamentoPOC.ModifiedOn=GETDATE(),M_LancamentoPOC.ModifiedBy='" & _LogVersao & "' "
        strSql += "FROM M_LancamentoPOC LEFT OUTER JOIN M_LancamentoPOC La on La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        strSql += "WHERE M_LancamentoPOC.AnulacaoDePK_LancamentoPOC Is NULL And La.AnulacaoDePK_LancamentoPOC Is NULL "
        strSql += "AND M_LancamentoPOC.FK_BalancoValorSASE>0 and M_LancamentoPOC.anoeconomico=2016 "
        strSql += "AND M_LancamentoPOC.contapoc='326' AND M_LancamentoPOC.codigoTipolancamento='" & OrigemLancamento.BALANCREG.NomeReduzido & "'"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Returns the same number that _LogVersao writes into ModifiedBy.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.215"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 23, 18, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub
End Class
