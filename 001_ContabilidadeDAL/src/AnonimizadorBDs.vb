' Installs an anonymization stored procedure from embedded SQL scripts and runs it once per
' database in a list of connection strings. Run and UpdateScripts both loop over that list, skip
' blank or unreachable entries and keep going after a failure. Each database's message is added to
' Erro, which is cleared at the start of each call. A marker table records every anonymization, so
' Run skips databases already done unless forced. Run can only succeed on a database after
' UpdateScripts has installed the procedure there.
Imports System.Text
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Public Class AnonimizadorBDs

    ''' <summary>
    ''' A table with this name is the marker that anonymization has run; CriaTabela adds one row to
    ''' it each time.
    ''' </summary>
    Private Const __TABLE_NAME__ As String = "_BDAnonimizada"
    ''' <summary>
    ''' Only used as format argument {0} of the anonymization script; Anonimiza and
    ''' TemFuncaoAnonimizacao write the same name literally, so all three must change together.
    ''' </summary>
    Private Const __SP_NAME__ As String = "dbo.sp_RGPD_Anonimizador_Irreversivel"

    Private _myBds As List(Of String)
    ''' <summary>
    ''' Holds one "connection - message" line per failure; empty after a call where nothing failed.
    ''' </summary>
    Private _Erro As String

    Public ReadOnly Property Erro As String
        Get
            Return _Erro
        End Get
    End Property


    Public Sub New(bd As String)
        Me.New(New String() {bd})
    End Sub

    ''' <summary>
    ''' Nothing yields an empty list, so Run and UpdateScripts do nothing and return True.
    ''' </summary>
    Public Sub New(bds As IEnumerable(Of String))
        If bds IsNot Nothing Then
            _myBds = bds.ToList
        Else
            _myBds = New List(Of String)
        End If
    End Sub

    ''' <summary>
    ''' True only if every entry was reachable and every attempted anonymization succeeded; a
    ''' database skipped because its marker exists counts as success.
    ''' </summary>
    Public Function Run(Optional forcar As Boolean = False) As Boolean
        Dim func = True

        _Erro = ""
        For Each bd In _myBds
            If Not TemAcesso(bd) Then
                func = False
                _Erro += DaErroFormatado(bd, "ConnectionString não inicializada")
                Continue For
            End If

            If forcar OrElse Not JaCorreu(bd) Then
                ' And evaluates both operands, so Anonimiza still runs for later databases after
                ' an earlier one failed.
                func = Anonimiza(bd) And func
            End If
        Next

        Return func
    End Function


    Private Function Anonimiza(bd As String) As Boolean
        Try
            If Not TemFuncaoAnonimizacao(bd) Then
                _Erro += DaErroFormatado(bd, "Não têm um script de anonimização")
                Return False
            End If

            ' CriaTabela comes after this call, so the marker row is written only when the
            ' procedure did not throw.
            SQL.X(bd, "EXEC dbo.sp_RGPD_Anonimizador_Irreversivel", SQL.EmptyParam)

            CriaTabela(bd)

        Catch ex As Exception
            _Erro += DaErroFormatado(bd, ex.ToString)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Wraps one connection string and returns the success flag together with the collected error
    ''' text.
    ''' </summary>
    Public Shared Function UpdateScript(cnnConnectionString As String) As Tuple(Of Boolean, String)
        Dim v = New AnonimizadorBDs(cnnConnectionString)
        Dim res = v.UpdateScripts()

        Return Tuple.Create(res, v.Erro)
    End Function

    Public Function UpdateScripts() As Boolean
        Dim func = True

        _Erro = ""
        For Each bd In _myBds
            If Not TemAcesso(bd) Then
                func = False
                _Erro += DaErroFormatado(bd, "ConnectionString não inicializada")
                Continue For
            End If

            func = CriaActualizaSPs(bd) And func

        Next

        Return func
    End Function

    ''' <summary>
    ''' Helper functions go in first, because the anonymization script is skipped if they fail. The
    ''' script is chosen by the connection string: any text containing "imagens" in any case selects
    ''' anon_imagens.sql, otherwise anon_contabilidade.sql.
    ''' </summary>
    Private Function CriaActualizaSPs(bd As String) As Boolean
        Dim func As Boolean = True

        Try
            Dim sqlBaseFunctions = EmbededResourceLoader.LoadEmbeddedText("anon_funcoes.sql", Encoding.ASCII)
            func = CriaFuncoesSQL(bd, sqlBaseFunctions)

            If Not func Then
                _Erro += DaErroFormatado(bd, "Não foi possível criar as funções de auxílio à anonimização")
                Return func
            End If

            Dim sqlScriptName As String = ""
            If bd.ToUpper.Contains("IMAGENS") Then
                sqlScriptName = "anon_imagens.sql"
            Else
                sqlScriptName = "anon_contabilidade.sql"
            End If

            Dim anonScript = EmbededResourceLoader.LoadEmbeddedText(sqlScriptName, Encoding.ASCII)
            If String.IsNullOrWhiteSpace(anonScript) Then
                _Erro += DaErroFormatado(bd, "Não têm um script de anonimização")
                Return False
            End If

            ' String.Format puts the procedure name at {0}, so any literal braces in the script
            ' must be doubled.
            func = CriaFuncoesSQL(bd, String.Format(anonScript, __SP_NAME__))
        Catch ex As Exception
            _Erro += DaErroFormatado(bd, ex.ToString)
            Return False
        End Try

        Return func
    End Function

    Private Function TemAcesso(bd As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(bd) AndAlso SQL.CanConnectTo(bd)
    End Function

    Public Shared Function JaCorreu(bd As String) As Boolean
        Dim query = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = '" & __TABLE_NAME__ & "')"
        Return SQL.Q(bd, query, SQL.EmptyParam).Rows.Count > 0
    End Function

    Public Shared Function TemFuncaoAnonimizacao(bd As String) As Boolean
        Dim query = "SELECT OBJECT_ID('dbo.sp_RGPD_Anonimizador_Irreversivel', 'P') AS ID"
        Dim dt = SQL.Q(bd, query, SQL.EmptyParam)
        ' The procedure counts as present only when OBJECT_ID returns a positive id for it.
        Return dt.Rows.Count > 0 AndAlso dt.FirstCell(Of Integer)(0) > 0
    End Function


    ''' <summary>
    ''' Creates the marker table on the first run, then always appends a timestamped row, so its row
    ''' count equals the number of anonymizations.
    ''' </summary>
    Private Function CriaTabela(bd As String) As Boolean
        If Not TemAcesso(bd) Then Return False

        Dim query = ""
        If Not JaCorreu(bd) Then
            Dim idName As String = "PK_BDAnonimizada"
            query = "CREATE TABLE [dbo].[" & __TABLE_NAME__ & "] (" & idName & " INT IDENTITY PRIMARY KEY, CreatedOn DATETIME NULL);"
            SQL.X(bd, query, SQL.EmptyParam)
        End If

        query = "INSERT INTO [" + __TABLE_NAME__ + "](CreatedOn) VALUES(GETDATE());"
        SQL.X(bd, query, SQL.EmptyParam)

        Return True
    End Function

    Private Function CriaFuncoesSQL(bd As String, codigoFuncao As String) As Boolean
        If String.IsNullOrWhiteSpace(codigoFuncao) Then Return False

        ' GO only separates batches and is not T-SQL, so the text is cut on lines holding just GO.
        ' The cut needs Environment.NewLine on both sides. Each batch runs through EXEC with its
        ' quotes doubled, so a CREATE statement starts its own batch.
        Dim funcs = codigoFuncao.Split(New String() {Environment.NewLine & "GO" & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each fnc In funcs
            SQL.X(bd, "EXEC('" & fnc.Replace("'", "''") & "')", SQL.EmptyParam)
        Next

        Return True
    End Function

    ''' <summary>
    ''' E.g. bd "Server=a" and erro "x" give "Server=a - x" followed by a newline.
    ''' </summary>
    Private Function DaErroFormatado(bd As String, erro As String) As String
        Return String.Join(" - ", New String() {bd, erro}) & Environment.NewLine
    End Function
End Class
