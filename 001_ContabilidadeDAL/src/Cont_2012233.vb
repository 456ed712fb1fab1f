' Runs two ledger corrections for economic year 2016 on the Contabilidade database. The first is a
' single UPDATE that moves lease-revenue entries from account 592 to 881. The second selects
' SASE-compensation RDF entries, writes their primary keys to D_LOG, then retypes them as
' RDFRELNEC. Both use the same self-join to skip annulled entries and annulment entries.
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012233
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.233"
#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The "(2)" suffix sets the ModifiedBy of the first correction apart from the second,
        ' which uses plain _LogVersao.
        Dim logVersaoArr As String = Me._LogVersao & "(2)"
        Dim strSql As String
        'Corrigir conta 592 quando criada de arrendamento para 881
        strSql = "UPDATE M_LancamentoPOC SET M_LancamentoPOC.ContaPOC='881', ModifiedOn = GETDATE(), ModifiedBy = '" & logVersaoArr & "' "
        ' The alias La stands for any entry that annuls this one. Requiring La's key to be null
        ' keeps only entries that nothing annulled. Requiring the main row's own
        ' AnulacaoDePK_LancamentoPOC to be null excludes entries that are themselves annulments.
        strSql &= "FROM M_LancamentoPOC LEFT OUTER JOIN M_LancamentoPOC La "
        strSql &= "ON La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        strSql &= "WHERE M_LancamentoPOC.codigoTipoLancamento='RECEITAARR' AND M_LancamentoPOC.AnoEconomico=2016 AND M_LancamentoPOC.ContaPOC='592' "
        strSql &= "AND La.AnulacaoDePK_LancamentoPOC IS NULL AND M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL "
        ' The update is limited to entries with an initial-balance link and to FK_Escola 1 as
        ' written, not to pkEscola.
        strSql &= "AND M_LancamentoPOC.fk_saldosiniciais>0 AND M_LancamentoPOC.FK_Escola=1 "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)


        'Corrigir RDF de compensação de SASE 2016 (contas 026 e 027) para RDFRELNEC

        strSql = "select M_LancamentoPOC.PK_LancamentoPOC "
        strSql &= "from M_LancamentoPOC LEFT OUTER JOIN M_LancamentoPOC La "
        strSql &= "ON La.AnulacaoDePK_LancamentoPOC = M_LancamentoPOC.PK_LancamentoPOC "
        ' An entry qualifies with either an accounting charge link or a SASE charge link, provided
        ' its type is RDF and its account code starts with 026 or 027.
        strSql &= "where (M_LancamentoPOC.AnoEconomico = 2016) and ((M_LancamentoPOC.FK_Encargo >0) OR (M_LancamentoPOC.FK_EncargoSASE >0 )) "
        strSql &= "AND (M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL) AND (La.AnulacaoDePK_LancamentoPOC IS NULL) "
        strSql &= "AND (M_LancamentoPOC.CodigoTipoLancamento = 'RDF') and (LEFT(M_LancamentoPOC.ContaPOC,3) IN ('026', '027')) "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        ' Leaving here skips only the second correction, because the 592 update above has already
        ' run.
        If dt.Rows.Count = 0 Then Exit Sub
        ' Distinct removes any repeated key before the keys are logged and used in the IN list.
        Dim lstpk As List(Of Integer) = dt.Distinct("PK_LancamentoPOC").ToList
        If lstpk.Count = 0 Then Exit Sub
        ' The affected keys are logged joined by semicolons, for example "104;117", before the
        ' update runs, so the log holds the set that is retyped. TipoLOG carries _LogVersao.
        strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (2016, '" & _LogVersao & "', '" & String.Join(";", lstpk) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)

        strSql = "UPDATE M_LancamentoPOC SET CodigoTipoLancamento = 'RDFRELNEC', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC IN " & BuildIN(lstpk, "") & ") "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.233"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 19, 10, 40, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region


End Class
