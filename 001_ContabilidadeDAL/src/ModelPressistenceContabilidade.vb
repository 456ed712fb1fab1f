' Stores the accounting menu access configuration, a list of configuracaodeAcesso, as JSON in one
' row of the key/value table _ModelPressistence on the Ident connection. SerializeModel and
' DesserializeModel first ensure the table exists, then write or read the row under the fixed key
' from GetKey. Update, Insert, Exists and Selet do not create the table, so they rely on one of
' those calls having run first.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports ServiceStack.Text

Public Class ModelPressistenceContabilidade
    Private Const DataStoreName As String = "_ModelPressistence"
    ''' <summary>
    ''' Shared flag, so the create-table check runs at most once per process after it succeeds.
    ''' </summary>
    Private Shared DataStoreCreated As Boolean = False


    Private Shared Sub CreateDataStore()
        If DataStoreCreated Then
            Return
        End If

        ' The existence test and the CREATE are sent as one batch, so the table is created only
        ' when it is missing.
        Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, "if not exists (select table_name from information_schema.tables where table_name = '{0}')".FormatWith(DataStoreName) &
                   "create table dbo.{0} (Pk_ModelPressistence varchar(100) primary key,  Model text)".FormatWith(DataStoreName))


        DataStoreCreated = True
    End Sub

    Private Shared Function GetKey() As String
        Return "ConfigMenuContabilidade"
    End Function

    Public Shared Sub SerializeModel(m As List(Of configuracaodeAcesso))
        CreateDataStore()

        Dim serializer = New JsonSerializer(Of List(Of configuracaodeAcesso))()
        Dim serializedModel = serializer.SerializeToString(m)

        ' Acts as an upsert: an existing row is overwritten, otherwise a new one is inserted.
        If Exists(GetKey()) Then
            Update(GetKey(), serializedModel)
        Else
            Insert(GetKey(), serializedModel)
        End If
    End Sub

    Public Shared Function DesserializeModel() As List(Of configuracaodeAcesso)
        CreateDataStore()

        Dim serializer = New JsonSerializer(Of List(Of configuracaodeAcesso))()

        If Exists(GetKey()) Then
            Return serializer.DeserializeFromString(Selet(GetKey()))

        Else

            ' Nothing means no configuration has been saved yet, and callers must handle it.
            Return Nothing
        End If

    End Function

    Public Shared Sub Update(key As String, value As String)
        ' Single quotes are doubled so the JSON fits inside the SQL string literal.
        Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, "update _ModelPressistence set Model = '" & value.Replace("'", "''") & "' where Pk_ModelPressistence = '" & Replace(key, "'", "''") & "'")
    End Sub

    Public Shared Sub Insert(key As String, value As String)
        Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, "insert into _ModelPressistence(Pk_ModelPressistence,Model) values('" & Replace(key, "'", "''") & "' , '" & value.Replace("'", "''") & "')")
    End Sub

    Public Shared Function Exists(key As String) As Boolean
        Return Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, "select * from " & " _ModelPressistence " & " where " & "Pk_ModelPressistence" & " = '" & Replace(key, "'", "''") & "'").Rows.Count > 0
    End Function

    Public Shared Function Selet(key As String) As String
        ' Returns the first column of the first row; DesserializeModel calls it only after Exists
        ' finds the key.
        Return Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, "select Model from " & " _ModelPressistence " & " where " & "Pk_ModelPressistence" & " = '" & Replace(key, "'", "''") & "'")(0)(0)
    End Function

    ''' <summary>
    ''' Removes the stored row for the fixed key, so the next DesserializeModel returns Nothing.
    ''' </summary>
    Public Shared Sub [Delete]()
        CreateDataStore()
        Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, "delete " & " from " & " _ModelPressistence" & " where " & "Pk_ModelPressistence" & " = '" & GetKey() & "'")
    End Sub
End Class
