Imports MilaLia.Core

Class Cont_2012285
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Label passed to each ActualizacoesFuncoes call in ChildRun; its number matches the one
    ''' Version returns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.285"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Renames account 435 and adds 4835 and 6635 with the same description. These calls are
        ' outside the Try blocks, so their errors are not caught here.
        DAL.ActualizacoesFuncoes.UpdateContasPOC_DescricaoConta("435", "Programas de computador 1", _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("4835", "Programas de computador 1", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("6635", "Programas de computador 1", 1, _LogVersao, True)

        ' Each index has its own Try, so if creating the first index fails, the second is still
        ' attempted.
        Try
            Dim strSQL As String

            ' The sysindexes check by name keeps reruns from failing on an index that already
            ' exists.
            strSQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
            strSQL &= "WHERE name = 'IDX_Enc_Lanc_Credito') "
            strSQL &= "CREATE NONCLUSTERED INDEX [IDX_Enc_Lanc_Credito] "
            ' Keyed on ValorCredito, with the four INCLUDE columns stored in the index, so a query
            ' that filters on credit value and reads only these columns can be answered from the
            ' index alone.
            strSQL &= "ON [dbo].[M_LancamentoPOC] ([ValorCredito]) "
            strSQL &= "INCLUDE ([FK_Encargo],[NumeroLancamento],[ContaPOC],[ValorDebito]) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        Catch ex As Exception
            Dim strLog As String

            strLog = ""
        End Try

        Try
            Dim strSQL As String

            strSQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
            strSQL &= "WHERE name = 'IDx_Encargo_AnoEc') "
            strSQL &= "CREATE NONCLUSTERED INDEX [IDx_Encargo_AnoEc] "
            ' The key columns are in this order, so the index helps searches that filter on
            ' AnoEconomico first.
            strSQL &= "ON [dbo].[M_Encargo] ([AnoEconomico],[DataPagamento],[DataAutorizacaoPagam],[NumeroRDF]) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        Catch ex As Exception
            Dim strLog As String

            strLog = ""
        End Try

    End Sub

    Public Overrides Function Version() As String
        Return "2012.285"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 12, 12, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' The IUpdateBD entry point hands control to the inherited MotherRun; ChildRun holds this
    ''' update's own work.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
