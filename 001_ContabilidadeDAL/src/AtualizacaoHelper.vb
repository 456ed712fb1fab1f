' Base class for versioned schema-upgrade steps on the accounting database, plus helpers that
' change tables and columns only when the current schema calls for it. A subclass supplies Version
' and ChildRun. MotherRun stores the school key, skips the step if D_Versao already holds that
' version for the school, runs ChildRun, then records the version. The school key is Shared, so
' all instances see the key from the last MotherRun. Most helpers use the accounting connection;
' the ComConnection variants take their own connection string.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend MustInherit Class AtualizacaoHelper

    ''' <summary>
    ''' Set by MotherRun and read by GravaVersao and VerificaVersaoJaExiste; before any MotherRun it
    ''' is 0.
    ''' </summary>
    Private Shared _pkEscola As Integer

    Public MustOverride Sub ChildRun(pkEscola As Integer)
    Public MustOverride Function Version() As String
    ''' <summary>
    ''' Order is check, run, record: if ChildRun throws, the version is not written and the step is
    ''' retried next time. ChildRun must therefore tolerate changes it already partly applied, which
    ''' the existence checks in the helpers allow.
    ''' </summary>
    Public Sub MotherRun(pkEscola As Integer)
        _pkEscola = pkEscola
        If VerificaVersaoJaExiste(Version()) Then Exit Sub
        Call ChildRun(pkEscola)
        GravaVersao(Version())
    End Sub
    ''' <summary>
    ''' Appends the version to a fixed prefix through FormatWith.
    ''' </summary>
    Public Function [By]() As String
        Return "GALMELIO+AZ CONTABILIDADE {0}".FormatWith(Version())
    End Function

    ''' <summary>
    ''' Returns False and changes nothing when the table exists. Without identityName, the primary
    ''' key name drops the text before the first underscore: "D_Aluno" gives "PK_Aluno", and "Aluno"
    ''' (no underscore) also gives "PK_Aluno". Replace removes every copy of that prefix, so
    ''' "D_X_D_Y" gives "PK_X_Y".
    ''' </summary>
    Public Shared Function CriaTabela(tabela As String, schema As Dictionary(Of String, String), Optional identityName As String = "") As Boolean
        If VerificaExisteTabela(tabela) Then Return False

        Dim idName = identityName
        If idName = "" Then
            Dim s = Split(tabela, "_")(0) + "_"
            idName = "PK_" + Replace(tabela, s, "")
        End If

        ' Each schema entry is emitted as "name definition" after the identity column; the six
        ' audit columns always come last.
        Dim template = "CREATE TABLE [dbo].[" & tabela & "] (" & idName & " INT IDENTITY PRIMARY KEY"
        For Each pair In schema
            template += ", " + pair.Key + " " + pair.Value
        Next
        template += ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, template, SQL.EmptyParam)
        Return True
    End Function

    ''' <summary>
    ''' Same build as CriaTabela, but the check and the CREATE both go to the given connection.
    ''' </summary>
    Public Shared Function CriaTabelaComConnection(tabela As String, schema As Dictionary(Of String, String), ConnectionString As String, Optional identityName As String = "") As Boolean
        If VerificaExisteTabela(tabela, ConnectionString) Then Return False

        Dim idName = identityName
        If idName = "" Then
            Dim s = Split(tabela, "_")(0) + "_"
            idName = "PK_" + Replace(tabela, s, "")
        End If

        Dim template = "CREATE TABLE [dbo].[" & tabela & "] (" & idName & " INT IDENTITY PRIMARY KEY"
        For Each pair In schema
            template += ", " + pair.Key + " " + pair.Value
        Next
        template += ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        SQL.X(ConnectionString, template, SQL.EmptyParam)
        Return True
    End Function


    Public Shared Function VerificaExisteTabela(table As String) As Boolean
        ' TABLE_NAME is matched in any schema, so a same-named table outside dbo also counts.
        Dim query = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = @table)"
        Return SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.Parameter("table", table)).Rows.Count > 0
    End Function
    Public Shared Function VerificaExisteTabela(table As String, cnn As String) As Boolean
        Dim query = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = @table)"
        Return SQL.Q(cnn, query, SQL.Parameter("table", table)).Rows.Count > 0
    End Function
    ''' <summary>
    ''' No-op when the source is missing or the new name is taken, so a repeated upgrade step does
    ''' not fail here.
    ''' </summary>
    Public Sub AlteraNomeTabela(tabela As String, novoNome As String)
        If Not VerificaExisteTabela(tabela) OrElse VerificaExisteTabela(novoNome) Then Exit Sub
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "EXEC sp_rename @tabela, @novoNome", SQL.Parameter("tabela", tabela), SQL.Parameter("novoNome", novoNome))
    End Sub
    ''' <summary>
    ''' Retires a table by renaming it rather than dropping it, adding underscores until the name is
    ''' free: "T_unused", then "T_unused_", and so on.
    ''' </summary>
    Private Sub EliminaTabela(tabela As String)
        If Not VerificaExisteTabela(tabela) Then Exit Sub

        Dim tableUnusedName As String = tabela & "_unused"
        While VerificaExisteTabela(tableUnusedName)
            tableUnusedName += "_"
        End While


        AlteraNomeTabela(tabela, tableUnusedName)
    End Sub

    ''' <summary>
    ''' The guard keeps a repeated call from adding a second row for the same school and version.
    ''' </summary>
    Private Shared Sub GravaVersao(versao As String)
        If VerificaVersaoJaExiste(versao) Then Exit Sub
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "INSERT INTO D_Versao (FK_Escola, Versao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (@pkEscola, @versao, GETDATE(), 'GALMELIO+AZ', GETDATE(), 'GALMELIO+AZ')", SQL.Parameter("pkEscola", _pkEscola), SQL.Parameter("versao", versao))
    End Sub
    Public Shared Function VerificaVersaoJaExiste(version As String) As Boolean
        ' COUNT always returns exactly one row, so reading its first cell is defined even when
        ' nothing matches.
        Using res = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "SELECT COUNT(Versao) FROM D_Versao WHERE FK_Escola = @pkEscola AND Versao = @version", SQL.Parameter("pkEscola", _pkEscola), SQL.Parameter("version", version))
            Return res.FirstCell(Of Integer)(0) > 0
        End Using
    End Function

    Public Sub AlteraNomeCampoNaTabela(tabela As String, campoAntigo As String, campoNovo As String)
        If Not VerificaExisteCampoTabela(tabela, campoAntigo) OrElse VerificaExisteCampoTabela(tabela, campoNovo) Then Exit Sub
        ' sp_rename takes "table.column" as the old name but only the bare column name as the new
        ' one.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "EXEC sp_rename @campoAntigo, @campoNovo, 'COLUMN'", SQL.Parameter("campoAntigo", tabela + "." + campoAntigo), SQL.Parameter("campoNovo", campoNovo))
    End Sub

    ''' <summary>
    ''' This instance overload checks the table first; the Shared overload below queries the columns
    ''' directly.
    ''' </summary>
    Public Function VerificaExisteCampoTabela(nomeTabela As String, campo As String) As Boolean
        If Not VerificaExisteTabela(nomeTabela) Then Return False

        Dim query = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE (TABLE_NAME = @nomeTabela) AND (COLUMN_NAME = @campo)"

        Using res = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.Parameter("nomeTabela", nomeTabela), SQL.Parameter("campo", campo))
            Return res.Rows.Count > 0
        End Using
    End Function

    Public Shared Function VerificaExisteCampoTabela(nomeTabela As String, campo As String, connection As String) As Boolean

        Dim query = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE (TABLE_NAME = @nomeTabela) AND (COLUMN_NAME = @campo)"

        Using res = SQL.Q(connection, query, SQL.Parameter("nomeTabela", nomeTabela), SQL.Parameter("campo", campo))
            Return res.Rows.Count > 0
        End Using
    End Function

    ''' <summary>
    ''' Returns False, without backfilling, when the column exists. Otherwise existing NULL rows are
    ''' set to defaultValue. That value is pasted into the SQL as text, so a string default must
    ''' carry its own quotes, e.g. "'N'".
    ''' </summary>
    Public Function CriaCampo(campo As String, tabela As String, tipo As String, Optional defaultValue As Object = Nothing) As Boolean

        If VerificaExisteCampoTabela(tabela, campo) Then Return False

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "ALTER TABLE " + tabela + " ADD " + campo + " " + tipo, SQL.EmptyParam)
        If defaultValue Is Nothing Then Return True


        Dim s = "UPDATE {0} SET {1} = {2} WHERE {1} IS NULL"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, s.FormatWith(tabela, campo, defaultValue), SQL.EmptyParam)

        Return True
    End Function

    Public Shared Function CriaCampoComConnection(campo As String, tabela As String, tipo As String, cnn As String, Optional defaultValue As Object = Nothing) As Boolean

        If VerificaExisteCampoTabela(tabela, campo, cnn) Then Return False

        SQL.X(cnn, "ALTER TABLE " + tabela + " ADD " + campo + " " + tipo, SQL.EmptyParam)
        If defaultValue Is Nothing Then Return True


        Dim s = "UPDATE {0} SET {1} = {2} WHERE {1} IS NULL"
        SQL.X(cnn, s.FormatWith(tabela, campo, defaultValue), SQL.EmptyParam)

        Return True
    End Function

    Public Sub AlterarTamanhoCampoNaTabela(ByVal nomeTabela As String, nomeCampo As String, tamanho As String)
        'VARCHAR(100)

        If Not VerificaExisteCampoTabela(nomeTabela, nomeCampo) Then Exit Sub

        ' DaTipoColuna returns text like "VARCHAR(100)" in upper case, so tamanho must be written
        ' the same way, without spaces, or the ALTER runs anyway. SQL Server reports MAX length as
        ' -1, so this gives "VARCHAR(-1)".
        If DaTipoColuna(nomeTabela, nomeCampo) = tamanho.ToUpper Then Exit Sub

        Dim s = "ALTER TABLE " + nomeTabela + " ALTER COLUMN " + nomeCampo + " " + tamanho
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, s, SQL.EmptyParam)
    End Sub

    Public Function DaTipoColuna(ByVal tabela As String, ByVal coluna As String) As String
        ' Builds the type name, with the maximum length in brackets only when the column has one:
        ' "int" gives "INT", "varchar" with 50 gives "VARCHAR(50)".
        If Not VerificaExisteCampoTabela(tabela, coluna) Then Return ""

        Dim q = "SELECT data_type 'Tipo', character_maximum_length 'Maximum Length' FROM information_schema.columns WHERE table_name = @tabela AND column_name = @coluna "
        Using t = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, SQL.Parameter("tabela", tabela), SQL.Parameter("coluna", coluna))
            If t.Rows.Count = 0 Then Return ""

            Dim r = t.Rows(0)

            Dim ttype = r.Try(Of String)("Tipo", "")
            If Not r.Item("Maximum Length") Is DBNull.Value Then
                ttype = ttype + "(" + r.Try(Of String)("Maximum Length", "") + ")"
            End If
            Return ttype.ToUpper()
        End Using
    End Function

    ''' <summary>
    ''' Only drops the column when it exists, so repeated runs are harmless.
    ''' </summary>
    Public Sub EliminaCampo(campo As String, tabela As String)
        If Not VerificaExisteCampoTabela(tabela, campo) Then Exit Sub

        Dim s = "ALTER TABLE " + tabela + " DROP COLUMN " + campo
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, s, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Unlike AlterarTamanhoCampoNaTabela, the ALTER runs whenever the column exists, even if the
    ''' type is unchanged.
    ''' </summary>
    Public Function AlteraTipoCampoTabela(campo As String, tabela As String, tipo As String) As Boolean
        If Not VerificaExisteCampoTabela(tabela, campo) Then Return False
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "ALTER TABLE " + tabela + " ALTER COLUMN " + campo + " " + tipo, SQL.EmptyParam)
        Return True
    End Function

    ''' <summary>
    ''' Builds an IN list by casting each value to String: {1, 2} with "5" gives "(1, 2, 5)". With
    ''' no values and no extras it returns "(-1)", so the IN clause stays valid SQL.
    ''' </summary>
    Public Function BuildIN(values As IEnumerable, Optional valuesToInclude As String = "") As String
        Dim t = ""
        For Each value In values
            t += ", " + CType(value, String)
        Next

        If valuesToInclude <> "" Then
            t += ", " + valuesToInclude
        End If

        ' The shortest useful text is ", x" (3 characters); anything shorter means nothing was
        ' added.
        If t.Length < 3 Then Return "(-1)"
        Return "(" + t.Substring(2) + ")"
    End Function
End Class
