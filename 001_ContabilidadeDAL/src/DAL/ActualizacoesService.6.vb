' Schema upgrade helpers for the accounting database. They look up INFORMATION_SCHEMA before
' creating, altering or renaming anything, so running the upgrade again skips work already done.
' Writes go through ExecuteSQL and reads through GetDataSet, and each call opens its own
' connection, so no transaction spans several steps. Failures can be recorded with EscreveLogErro,
' which writes to the Windows event log and to ListaErrosActualizacaoWeb. The Insere routines fill
' fixed lookup tables, and D_CAE rows point at D_DRE rows by number.
Namespace DAL
Partial Public Class ActualizacoesService

#Region "Variaveis comuns aos Instaladores"

#End Region

#Region "Cria Tabelas Contabilidade"

#Region "Cria Tabela"

    ''' <summary>
    ''' Works against CnnUtilizadores, not the accounting connection. Only "PerfisManuais" is
    ''' created; any other name returns without doing anything, even when no such table exists.
    ''' </summary>
    Private Sub CriaTabelaEmUtilizadoresMaisPermissoes(ByVal NomeTabela As String)
#Region "Verifica se a Tabela já Existe"
        Dim Query As String = "SELECT * "
        Query += "FROM INFORMATION_SCHEMA.TABLES "
        ' Apostrophes are doubled only inside the quoted literal, so a name like O'X is matched as
        ' written.
        Query += "WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = '" & Replace(NomeTabela, "'", "''") & "') "
        Query += "ORDER BY TABLE_TYPE "

        Dim ds As DataSet = GetDataSet(CnnUtilizadores, Query)

        ' One or more rows means the table already exists, so running this again is a no-op.
        If ds.Tables(0).Rows.Count <> 0 Then
            Exit Sub
        End If
#End Region


        Select Case NomeTabela
            Case "PerfisManuais"
                Query = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_PerfilManual INT IDENTITY PRIMARY KEY, FK_PerfilDaAplicacao INT NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                ExecuteSQL(CnnUtilizadores, Query)
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Returns False without touching the database when the table already exists, and True after
    ''' the CREATE runs. The key column name comes from the table name minus its prefix.
    ''' </summary>
    Private Function CriaTabela(tabela As String, schema As Dictionary(Of String, String)) As Boolean
        If Me.VerificaExisteTabela(tabela) Then
            Return False
        End If

        ' The prefix is everything before the first underscore, plus the underscore: "D_DRE" gives
        ' "D_", so the key becomes PK_DRE. A name with no underscore gives the whole name plus
        ' "_", which never matches, so the key is PK_ followed by the full name.
        Dim abreviatura As String = Split(tabela, "_", , CompareMethod.Binary)(0) + "_"
        ' Replace removes every occurrence of the prefix, not just the first: "T_X_T_Y" gives
        ' PK_X_Y.
        Dim query As String = "CREATE TABLE [dbo].[" & tabela & "] (PK_" & Replace(tabela, abreviatura, "", , , CompareMethod.Binary) & " INT IDENTITY PRIMARY KEY"

        ' Keys are column names and values are raw type clauses, appended in the dictionary's
        ' enumeration order, e.g. {"Descricao", "VARCHAR(100) NULL"} adds ", Descricao
        ' VARCHAR(100) NULL".
        For Each coluna As KeyValuePair(Of String, String) In schema
            query += ", " & coluna.Key & " " & coluna.Value
        Next

        ' Every table built here gets the same four audit columns as PerfisManuais.
        query += ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)

        Return True
    End Function

#End Region

#End Region

    Public Function VerificaExisteTabela(ByVal nomeTabela As String) As Boolean
        Dim Query As String = "SELECT * "
        Query += "FROM INFORMATION_SCHEMA.TABLES "
        Query += "WHERE TABLE_TYPE = 'BASE TABLE' AND TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "' "
        Query += "ORDER BY TABLE_TYPE "

        ' Counts base tables only, so a view with this name reports False.
        Return GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query).Tables(0).Rows.Count > 0
    End Function
    ''' <summary>
    ''' Same check as VerificaExisteTabela, but against the Imagens database.
    ''' </summary>
    Public Function VerificaExisteTabelaImagens(ByVal nomeTabela As String) As Boolean
        Dim Query As String = "SELECT * "
        Query += "FROM INFORMATION_SCHEMA.TABLES "
        Query += "WHERE TABLE_TYPE = 'BASE TABLE' AND TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "' "
        Query += "ORDER BY TABLE_TYPE "

        Return GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, Query).Tables(0).Rows.Count > 0
    End Function


    Public Function VerificaExisteCampoTabela(ByVal nomeTabela As String, Campo As String) As Boolean
        Dim Query As String = "SELECT * "
        Query += "FROM INFORMATION_SCHEMA.COLUMNS "
        ' No table type filter here, so columns of views match too.
        Query += "WHERE (TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "') AND (COLUMN_NAME = '" & Replace(Campo, "'", "''") & "') "
        Try
            ' If the query throws, the column is treated as present. AlteraEstruturaCampo then
            ' attempts its ALTER, and AlteraNomeCampoNaTabela exits because the new name looks
            ' taken.
            Return GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query).Tables(0).Rows.Count > 0
        Catch ex As Exception
            'Campo ja existe
            Return True
        End Try

    End Function


    ''' <summary>
    ''' Tamanho holds the whole new type clause. With "VARCHAR(200) NULL" the statement becomes
    ''' ALTER TABLE T ALTER COLUMN C  VARCHAR(200) NULL. Nothing runs when the column is not found.
    ''' </summary>
    Public Sub AlteraEstruturaCampo(ByVal Campo As String, ByVal Tabela As String, Tamanho As String)
        If VerificaExisteCampoTabela(Tabela, Campo) Then
            Dim SqlQuery As String = "ALTER TABLE " & Tabela & _
                        " ALTER COLUMN " & Campo & _
                        "  " & Tamanho & " "

            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlQuery)
        End If

    End Sub

    Public Sub AlteraNomeCampoNaTabela(tabela As String, campoAntigo As String, campoNovo As String)
        ' Renames only when the old column exists and the new one does not. After a successful run
        ' the old name is gone, so later runs stop here.
        If Not VerificaExisteCampoTabela(tabela, campoAntigo) OrElse VerificaExisteCampoTabela(tabela, campoNovo) Then
            Exit Sub
        End If

        ' sp_rename takes 'table.column' as its first argument and just the bare new name as its
        ' second; 'COLUMN' tells it what kind of object is renamed.
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "EXEC sp_rename '" & Replace(tabela, "'", "''") & "." & Replace(campoAntigo, "'", "''") & "', '" & Replace(campoNovo, "'", "''") & "', 'COLUMN'")
    End Sub

    ''' <summary>
    ''' Builds two texts from one timestamp source: a one-line summary with " // " separators for
    ''' the event log, and a tagged entry with the error after a blank line for
    ''' ListaErrosActualizacaoWeb.
    ''' </summary>
    Private Sub EscreveLogErro(Tipo As String, Erro As String)
        Dim ResumoEmail As String = Now & " // " & Tipo & " // " & Erro
        Dim Log As String = Now & " » " & "CONTABILIDADE" & " - " & Tipo & vbCrLf + vbCrLf + Erro

        WriteToEventLog(ResumoEmail, "CONTABILIDADE", EventLogEntryType.Error)

        ListaErrosActualizacaoWeb.Add(Log)
    End Sub

    ''' <summary>
    ''' Returns False instead of throwing on any failure, for example when the process lacks rights
    ''' to register a new event source.
    ''' </summary>
    Public Function WriteToEventLog(Entry As String, Optional AppName As String = "VB.NET Application", Optional EventType As EventLogEntryType = EventLogEntryType.Error, Optional LogName As String = "Application") As Boolean
        Dim objEventLog As New EventLog()

        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists(AppName) Then EventLog.CreateEventSource(AppName, LogName)

            objEventLog.Source = AppName

            'WriteEntry is overloaded; this is one
            'of the simplest versions
            objEventLog.WriteEntry(Entry, EventType)

            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Connection and command are disposed even if ExecuteNonQuery throws. The exception still
    ''' reaches the caller. A batch of several statements, as in the Insere routines, runs as one
    ''' command.
    ''' </summary>
    Public Sub ExecuteSQL(connectionString As String, query As String)
        Using cnn As New SqlClient.SqlConnection(connectionString)
            Using cmd As New SqlClient.SqlCommand(query, cnn)

                cnn.Open()
                cmd.ExecuteNonQuery()
                cnn.Close()
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Fill opens and closes the connection itself. A single SELECT yields one table, which is why
    ''' callers read Tables(0).
    ''' </summary>
    Public Function GetDataSet(connectionString As String, query As String) As DataSet
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter(query, connectionString)
        da.Fill(ds)

        Return ds
    End Function

#Region "Insere Dados"

    ''' <summary>
    ''' Nothing checks for existing rows, so each call adds another full set of seven regions.
    ''' </summary>
    Private Sub InsereDREs()
        Dim Query As String = "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('do Norte'); "
        Query += "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('do Centro'); "
        Query += "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('de Lisboa'); "
        Query += "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('do Alentejo'); "
        Query += "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('do Algarve'); "
        Query += "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('dos Açores'); "
        Query += "INSERT INTO D_DRE (Descricao) "
        Query += "VALUES ('da Madeira') "

        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query)
    End Sub

    ''' <summary>
    ''' FK_DRE numbers follow the insertion order in InsereDREs: 1 'do Norte', 2 'do Centro', 3 'de
    ''' Lisboa', 4 'do Alentejo', 5 'do Algarve', 6 'dos Açores', 7 'da Madeira'. For example,
    ''' 'Aveiro' to 1 and 'Algarve' to 5 depend on D_DRE keys being assigned in that order.
    ''' </summary>
    Private Sub InsereCAEs()
        Dim Query As String = "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Aveiro', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Baixo Alentejo e Alentejo Litoral', 4); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Braga', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Bragança', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Castelo Branco', 2); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Coimbra', 2); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Alentejo Central', 4); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Algarve', 5); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Guarda', 2); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Leiria', 2); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Lisboa', 3); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Alto Alentejo', 4); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Porto', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Lezíria e Médio Tejo', 3); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Península de Setúbal', 3); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Viana do Castelo', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Vila Real', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Viseu', 2); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Oeste', 3); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Douro Sul', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Entre Douro e Vouga', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('Tâmega', 1); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        ' The two island entries exist only so that DREs 6 and 7 have a row in D_CAE.
        Query += "VALUES ('(Nenhum - Açores)', 6); "
        Query += "INSERT INTO D_CAE (Descricao, FK_DRE) "
        Query += "VALUES ('(Nenhum - Madeira)', 7) "

        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query)
    End Sub

    ''' <summary>
    ''' Inserts three fixed descriptions; like the other seeds, it is not guarded against running
    ''' twice.
    ''' </summary>
    Private Sub InsereSAEs()
        Dim Query As String = "INSERT INTO D_SAE (Descricao) "
        Query += "VALUES ('Chefe dos Serviços Administrativos'); "
        Query += "INSERT INTO D_SAE (Descricao) "
        Query += "VALUES ('Chefe de Repartição'); "
        Query += "INSERT INTO D_SAE (Descricao) "
        Query += "VALUES ('Diretor') "

        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query)
    End Sub

    ''' <summary>
    ''' CodigoDAPP values are stored as given and are not unique: both presidents of council entries
    ''' use 1.
    ''' </summary>
    Private Sub InsereOrgaos()
        Dim Query As String = "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Presidente do Conselho Diretivo', 1); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Diretor', 9); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Presidente da Comissão Instaladora', 4); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Diretor Executivo', 2); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Diretor Pedagógico', 8); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Entidade Proprietária', 6); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Presidente do Conselho Executivo', 1); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Presidente da Comissão Executiva Instaladora', 3); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Presidente da Comissão Provisória', 5); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Diretor Técnico-Pedagógico', 7); "
        Query += "INSERT INTO D_OrgaoGestao (Descricao, CodigoDAPP) "
        Query += "VALUES ('Presidente da Direcção Executiva', 0) "

        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query)
    End Sub

#End Region

End Class
End Namespace
