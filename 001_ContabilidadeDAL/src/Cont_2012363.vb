' Matches suppliers in the Contabilidade database to suppliers in the Ident database by NIF and
' stores the Ident key in a new Fk_FornecedorSASE column. ChildRun adds the column and reads the
' Ident suppliers of school 1 into a DataTable. It then looks up each unlinked Contabilidade
' supplier's NIF in that table in memory. A log row listing all pairings is written before the
' batched UPDATEs run. If the Ident read fails or returns no rows, nothing is updated.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper

Class Cont_2012363
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.363"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The column must exist before the later query filters on ISNULL(Fk_FornecedorSASE,0) = 0.
        CriaCampo("Fk_FornecedorSASE", "F_Fornecedor", "INT", 0)

        Dim dt As New DataTable
        Dim query As String = ""
        ' A failure reading Ident is caught and leaves dt empty, so the Rows.Count check below
        ' skips the rest.
        Try


            ' REPLACE removes single quotes from NIF in both queries, so '123456789 and 123456789
            ' compare equal, and the value can sit inside the quoted Select filter.
            query = "SELECT PK_Fornecedor, REPLACE(NIF, '''', '') AS NIF "
            query &= "FROM F_Fornecedor "
            query &= "WHERE (FK_Escola = 1) AND (TipoFornecedor = 'F') AND (NOT (NIF IN ('', '0', '000000000', '999999999'))) "
            dt = SQL.Q(ConnString.SubsonicProviderHelpers.Ident, query, SQL.EmptyParam)

        Catch ex As Exception
            Dim teste = "" 'permitir que ele corra se não existir a bd
        End Try


        If dt.Rows.Count > 0 Then

            'buscar a outra DB
            query = "SELECT PK_Fornecedor, REPLACE(NIF, '''', '') AS NIF "
            query &= "FROM F_Fornecedor "
            ' Only suppliers not yet linked are read, so a rerun leaves earlier links in place.
            query &= "WHERE (TipoFornecedor = 'F') AND (FK_Escola = 1) AND (NOT (NIF IN ('', '0', '000000000', '999999999'))) AND (ISNULL(Fk_FornecedorSASE,0) = 0) "
            Dim dtD = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            Dim lines As New List(Of String)
            Dim linesLOG As New List(Of String)

            For Each rowD As DataRow In dtD.Rows

                Dim pk As Integer = rowD.Try("PK_Fornecedor", 0)
                Dim nif As String = rowD.Try("NIF", "")
                ' NIFs shorter than nine characters after trimming are skipped.
                If Trim(nif).Length < 9 Then Continue For

                ' In-memory filter on the Ident rows; when several share the NIF, the key of the
                ' first one is used.
                Dim rowsP As DataRow() = dt.Select("NIF = '" & nif & "'")

                If rowsP IsNot Nothing AndAlso rowsP.Count > 0 Then


                    Dim pkP As Integer = rowsP(0).Try("PK_Fornecedor", 0)

                    Dim line As String = "UPDATE F_Fornecedor SET Fk_FornecedorSASE = " & pkP & " WHERE (PK_Fornecedor = " & pk & "); "
                    lines.Add(line)
                    linesLOG.Add("PK:" & pk & "; PKASE:" & pkP & "")

                End If

            Next

            If linesLOG.Count > 0 Then

                ' Entries are joined with ## and cut to 8000 characters, so only the leading part
                ' is kept when there are many matches. A 17-character entry such as PK:123;
                ' PKASE:456 plus its separator takes 19, so about 421 such entries fit.
                Dim strL As String = Left(String.Join("##", linesLOG), 8000)

                query = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' AnoEconomico is the current year from the client clock, and TipoLOG holds
                ' _LogVersao.
                query &= "VALUES (" & Date.Now.Year & ", '" & _LogVersao & "','" & strL & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            End If

            If lines.Count > 0 Then

                ' All UPDATEs go to the server as one batch, separated by line breaks.
                Dim updtQuerys As String = String.Join(vbNewLine, lines)
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, updtQuerys, SQL.EmptyParam)

            End If

        End If


    End Sub

    Public Overrides Function Version() As String
        Return "2012.363"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 11, 29, 15, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
