' Repoints 2023 POC entries from an account starting with '12' to account 118, keeping everything
' after the first '#', and records each change in D_LOG. Matching entries are read first and
' rewritten one at a time by primary key. A single log row is then written from the accumulated
' text.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data


Friend Class Cont_2012557
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Version text written into ModifiedBy, and into CreatedBy of the log row, for every row this
    ''' update touches.
    ''' </summary>
    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.557"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPOC_2023") Then
            Exit Sub
        End If

        ' Selects entries whose cofre movement type is 13 or 16, whose account starts with '12'
        ' and whose CodigoTipoLancamento starts with 'FCGUIA'.
        Dim strSql As String = "select PK_LancamentoPOC, ContaPOC "
        strSql &= "FROM M_LancamentoPOC_2023 inner join M_FolhaCofre on pk_folhacofre = FK_FolhaCofre "
        strSql &= "where (FK_TipoMovimentoFolhaCofre in (13, 16)) and (left(contapoc,2) like '12%') and (CodigoTipoLancamento like 'FCGUIA%')"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Dim RegistosLog As String = ""
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim ContaOriginal As String = dr.Try("ContaPOC", "")
            ' With a limit of 2, only the first '#' splits, so '12X#A#B' gives '12X' and 'A#B',
            ' and the new account is '118#A#B'.
            Dim ListaCampos() As String = Split(ContaOriginal, "#", 2)
            ' Accounts without a '#' are neither changed nor logged.
            If ListaCampos.Length > 1 Then
                Dim ContaPOC As String = "118#" & ListaCampos(1)
                strSql = "UPDATE M_LancamentoPOC_2023 SET ContaPoc = '" & Replace(ContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pk & ")"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                RegistosLog &= "PK:" & pk & "; " & "ContaAntiga:" & ContaOriginal & "; " & "ContaNova:" & ContaPOC & vbNewLine
            End If
        Next
        ' The D_LOG row is inserted only when at least one entry changed.
        If RegistosLog <> "" Then
            strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            strSql &= "VALUES (2023, 'Atualizacao 2012.557', '" & Replace(RegistosLog, "'", "''") & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        End If
    End Sub

    Public Overrides Function Version() As String
        Return "2012.557"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 3, 14, 14, 20, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
