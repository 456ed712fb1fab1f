' Clears the payment date and payment type on accounting charges linked to SASE charges whose SASE
' counterpart is still unpaid, and records each change in D_LOG. ChildRun reads candidate charges
' from the Contabilidade database and the unpaid charges from the InovarAse database. It matches
' them in memory through FK_EncargoSASE and updates each match. The log rows are written only
' after the loop has finished.
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012227
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.227"
#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'Remover Data de Pagamento e Tipo de Pagamento deste lancamento
        Dim strSql As String

        strSql = "select PK_Encargo, FK_EncargoSASE, DataPagamento, FK_TipoPagamento from M_Encargo where (AnoEconomico = 2017) and (FK_EncargoSASE > 0) and (DataPagamento is not null)"
        ' Candidates are AnoEconomico 2017 charges that point at a SASE charge and already carry a
        ' payment date. If there are none, the step ends before querying InovarAse.
        Dim dtEncargosContab As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        If dtEncargosContab.Rows.Count = 0 Then Exit Sub

        strSql = "select PK_Encargo from M_Encargo where (AnoEconomico = 2017) and (DataPagamento is null) and (isnull(FK_FolhaCofreMovimento,0)=0)"
        ' This reads the same table name through the InovarAse connection. It keeps charges with
        ' no payment date and no FK_FolhaCofreMovimento (ISNULL counts a null as 0), and these
        ' rows serve as the lookup for matching.
        Dim dtEncargosase As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, strSql, MilaLia.Core.SQL.EmptyParam)

        Dim updates As New List(Of String)

        For Each row As DataRow In dtEncargosContab.Rows
            Dim pk As Integer = row.Try("PK_Encargo", 0)
            Dim fkase As Integer = row.Try("FK_EncargoSASE", 0)
            Dim dataPag As Date = row.Try(Of Date)("DataPagamento", New Date(1900, 1, 1)).Date
            ' A Contabilidade row is reset only when its FK_EncargoSASE equals a PK_Encargo in
            ' this lookup. For example, FK_EncargoSASE 57 needs an unpaid SASE charge 57;
            ' otherwise the row is skipped.
            Dim encar() As DataRow = dtEncargosase.Select("PK_Encargo = " & fkase & "")
            If encar Is Nothing OrElse encar.Count = 0 Then
                Continue For
            End If

            strSql = "UPDATE M_Encargo SET DataPagamento = NULL, FK_TipoPagamento = 0 WHERE (PK_Encargo = " & pk & ") "
            MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
            ' The log entry keeps the old values, with the date written as zero-padded
            ' day-month-year, so it shows what was cleared.
            updates.Add(("PKEncargo:" & pk & "#FK_EncargoSase:" & fkase & "#DataPagamento:" & dataPag.To_ddmmyyyy_ZeroPadded & "#FK_TipoPagamento:" & row.Try("FK_TipoPagamento", 0)) & "")
        Next

        For Each v As String In updates
            ' Writes one D_LOG row per reset charge, stamped with _LogVersao as creator and
            ' modifier.
            strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (2017, 'ANULOU DATA PAGAMENTO COMP. SASE', '" & v & "', GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
            MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.227"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 3, 19, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region


End Class
