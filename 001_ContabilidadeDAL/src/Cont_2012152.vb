' Adds two nonclustered indexes to M_LancamentoPOC, each only when no index of that name appears
' in sysindexes, so a second run does not try to recreate them. The first index covers FK_Escola
' and AnoEconomico and includes the account, debit, credit and sheet columns. The second covers
' AnulacaoDePK_LancamentoPOC. Any exception is caught and dropped, so if the first statement
' throws, the second is not attempted.
Imports MilaLia.Core

Friend Class Cont_2012152
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.152"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Try
            Dim sql As String
            sql = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'Index_LancamentosPOC') "
            sql &= "CREATE NONCLUSTERED INDEX [Index_LancamentosPOC] "
            sql &= "ON [dbo].[M_LancamentoPOC] ([FK_Escola],[AnoEconomico])"
            sql &= "INCLUDE([ContaPOC], [ValorDebito], [ValorCredito], [FK_FolhaCofre])"
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
            sql = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'Index_LancamentosPOC2') "
            sql &= "CREATE NONCLUSTERED INDEX [Index_LancamentosPOC2] "
            sql &= "ON [dbo].[M_LancamentoPOC] ([AnulacaoDePK_LancamentoPOC])"
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Catch ex As Exception

        End Try
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 25, 10, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
