' Update step 2012.350. It creates the nonclustered index idx_LancAnoEscolaTipo on
' M_LancamentoPOC, keyed by FK_Escola, AnoEconomico and CodigoTipoLancamento. Date, account,
' debit, credit and Fk_SaldosIniciais are carried as included columns, so queries filtering on
' those keys can be answered from the index alone.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Friend Class Cont_2012350
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.350"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Adicionar index para acelerar processos:
        Try
            ' The IF NOT EXISTS test on sysindexes checks only the name, so a rerun does nothing
            ' when an index of that name already exists on any table. Errors are caught below and
            ' ChildRun returns normally.
            Dim CmdText As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            CmdText &= "WHERE name = 'idx_LancAnoEscolaTipo') "
            CmdText &= "CREATE NONCLUSTERED INDEX [idx_LancAnoEscolaTipo] "
            CmdText &= "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico],[CodigoTipoLancamento]) "
            CmdText &= "INCLUDE ([DataLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[Fk_SaldosIniciais])"
            SQL.Q(Contabilidade, CmdText, SQL.EmptyParam)
        Catch ex As Exception
            Dim a As String = ""
        End Try
    End Sub

    Public Overrides Function Version() As String
        Return "2012.350"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 7, 18, 14, 56, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
