' Moves live 2016 'BALANCOPOCMES13' postings from account 591 to 592 in a single UPDATE.
' ModifiedOn and ModifiedBy are stamped so the change can be traced to this update.
Imports MilaLia
Imports MilaLia.Core

Partial Class Cont_2012218
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.218"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String

        strSql = "UPDATE M_LancamentoPOC SET M_LancamentoPOC.ContaPOC='592',ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' "
        strSql += "FROM M_LancamentoPOC "
        ' Together with the two IS NULL tests, this self-join excludes postings that annul another
        ' posting and postings that another posting has annulled.
        strSql += "LEFT OUTER JOIN M_LancamentoPOC La on La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        strSql += "WHERE M_LancamentoPOC.AnulacaoDePK_LancamentoPOC Is NULL And La.AnulacaoDePK_LancamentoPOC Is NULL "
        strSql += "AND M_LancamentoPOC.CodigoTipoLancamento='BALANCOPOCMES13' AND M_LancamentoPOC.ContaPOC='591' "
        strSql += "AND M_LancamentoPOC.AnoEconomico=2016"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.218"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 3, 1, 14, 24, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub
End Class
