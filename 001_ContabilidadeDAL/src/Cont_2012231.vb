Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012231
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Version text written as TipoLOG, CreatedBy and ModifiedBy of each log row and as ModifiedBy
    ''' of each moved link, so every row this update touches carries the same tag.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.231"
#Region "IUpdateBD"

    ''' <summary>
    ''' Moves product-account links from 321 to 3121 and from 322 to 3122, logging each old link
    ''' first.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        ' Zero marks that no active 3121 or 3122 account was found; each move loop below tests its
        ' own key against 0.
        Dim pknova_3121 As Integer = 0
        Dim pknova_3122 As Integer = 0
        ' Only an active, undeleted account counts. If several rows match, the first one returned
        ' is used.
        strSql = "SELECT PK_ContaPOC FROM D_ContasPOC WHERE (CodigoConta = '3121') AND (Ativa <> 0) AND (Deleted = 0)"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        ' With no match the key stays 0, and the move for that account is skipped.
        If dt.Rows.Count <> 0 Then
            ' Try is passed 0 as its fallback value, the same value that marks the account as
            ' absent.
            pknova_3121 = dt.Rows(0).Try("PK_ContaPOC", 0)
        End If
        strSql = "SELECT PK_ContaPOC FROM D_ContasPOC WHERE (CodigoConta = '3122') AND (Ativa <> 0) AND (Deleted = 0)"
        dt = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        If dt.Rows.Count <> 0 Then
            pknova_3122 = dt.Rows(0).Try("PK_ContaPOC", 0)
        End If


        ' Unlike the target lookups, this join does not filter on Ativa or Deleted, so links to
        ' any account row coded 321 are picked up. Once moved, links point to 3121 and no longer
        ' match, so a second run finds nothing left to move.
        strSql = "SELECT P_ProdutoContasPOC.PK_ProdutoContaPOC, P_ProdutoContasPOC.FK_ContaPOC "
        strSql &= "FROM P_ProdutoContasPOC INNER JOIN "
        strSql &= "D_ContasPOC ON P_ProdutoContasPOC.FK_ContaPOC = D_ContasPOC.PK_ContaPOC "
        strSql &= "WHERE (D_ContasPOC.CodigoConta = '321') "
        dt = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        ' Links to 321 move only when 3121 exists; otherwise they stay on 321.
        If pknova_3121 <> 0 Then
            For Each row As DataRow In dt.Rows
                ' Both keys fall back to 0; fk is read only to be logged, not used in the update.
                Dim pk As Integer = row.Try("PK_ProdutoContaPOC", 0)
                Dim fk As Integer = row.Try("FK_ContaPOC", 0)
                ' The log row is written before the update so the old key is stored, e.g.
                ' "PK:15##FK:40". TipoLOG holds the version text.
                strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (2017, '" & _LogVersao & "', 'PK:" & pk & "##FK:" & fk & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
                ' The log row and the update go out as separate X calls, one pair per link; a
                ' table of 5 links produces 10 statements.
                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
                ' Keyed on the link's own primary key, so only that link row is repointed;
                ' ModifiedBy gets the version text.
                strSql = "UPDATE P_ProdutoContasPOC SET FK_ContaPOC = " & pknova_3121 & ", ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE PK_ProdutoContaPOC = " & pk & " "
                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
            Next
        End If

        strSql = "SELECT P_ProdutoContasPOC.PK_ProdutoContaPOC, P_ProdutoContasPOC.FK_ContaPOC "
        strSql &= "FROM P_ProdutoContasPOC INNER JOIN "
        strSql &= "D_ContasPOC ON P_ProdutoContasPOC.FK_ContaPOC = D_ContasPOC.PK_ContaPOC "
        strSql &= "WHERE (D_ContasPOC.CodigoConta = '322') "
        dt = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        ' Same rule for 322: links move only when 3122 exists.
        If pknova_3122 <> 0 Then
            For Each row As DataRow In dt.Rows
                Dim pk As Integer = row.Try("PK_ProdutoContaPOC", 0)
                Dim fk As Integer = row.Try("FK_ContaPOC", 0)
                ' Same log format as for 321; the fk stored here is the old 322 account key.
                strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (2017, '" & _LogVersao & "', 'PK:" & pk & "##FK:" & fk & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
                ' Repoints the link to 3122 with the same stamping as the 321 move.
                strSql = "UPDATE P_ProdutoContasPOC SET FK_ContaPOC = " & pknova_3122 & ", ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE PK_ProdutoContaPOC = " & pk & " "
                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the same number that appears in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.231"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 17, 15, 30, 0)
        End Get
    End Property
    ''' <summary>
    ''' Forwards to the inherited MotherRun; ChildRun never reads pkEscola, so its changes are not
    ''' limited to one school.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
