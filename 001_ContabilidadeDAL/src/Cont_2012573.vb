' Adds a CodigoFornecedor column to F_Fornecedor in the Ident database, then copies into it the
' supplier codes read from the Contabilidade database. Each source row becomes one UPDATE string.
' The strings are sent to Ident in batches. The column has to be created first because every
' batched statement writes to it.
Imports System.Data
Imports System.Web
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Class Cont_2012573
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.573"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampoComConnection("CodigoFornecedor", "F_Fornecedor", "VARCHAR(50)", SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, Nothing)
        AtualizaCodigosFornecedor()
    End Sub

    Private Sub AtualizaCodigosFornecedor()
        ' Only rows with a positive fk_fornecedorSASE and a non-empty code are copied. That key
        ' becomes the PK_Fornecedor matched on the Ident side.
        Dim strSQL As String = "SELECT CodigoFornecedor, fk_fornecedorSASE FROM f_fornecedor where fk_fornecedorSASE>0 AND ISNULL(CodigoFornecedor,'')<>''"
        Dim dtForncedores As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        Dim lstUPDATES As New List(Of String)

        For Each drFornecedor As DataRow In dtForncedores.Rows
            Dim strCodigo As String = drFornecedor.Try(Of String)("CodigoFornecedor", "")
            Dim FK_fornecedorSASE As Integer = drFornecedor.Try("fk_fornecedorSASE", 0)

            strSQL = "UPDATE F_Fornecedor SET CodigoFornecedor='{0}', ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE PK_Fornecedor = {2}"
            ' The code goes through EscapeToSql before it is placed inside the quoted literal.
            strSQL = strSQL.FormatWith(strCodigo.EscapeToSql, _LogVersao, FK_fornecedorSASE)

            lstUPDATES.Add(strSQL)
        Next

        ' When no rows qualify, UtilService is never created and Ident receives no statements.
        If Not lstUPDATES.Count > 0 Then Exit Sub

        Dim utilClass As New DAL.UtilService

        ' GetSplittedList is given a size of 500. Each returned sublist is joined with newlines
        ' and sent as one command, so a single call runs many UPDATEs.
        Dim lstListasUpdates As List(Of List(Of String)) = utilClass.GetSplittedList(Of String)(lstUPDATES, 500)
        For Each lstUPDATE In lstListasUpdates
            Dim strSQLUPDATE As String = String.Join(vbNewLine, lstUPDATE)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSQLUPDATE, SQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String

        Return "2012.573"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 18, 11, 46, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
