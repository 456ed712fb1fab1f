' Stands in for SubSonic: the base of the generated records and of their collections, loading and saving rows on SQL Server.
Imports System.Data.SqlClient
Imports System.Text

Namespace SubSonic

    Public Enum Comparison
        Equals
        NotEquals
        Not_Equals = NotEquals
        Greater_Than
        GreaterOrEquals
        Less_Than
        LessOrEquals
        [Like]
        [In]
        In_ = [In]
        NotIn
        Is_Null
        Is_Not_Null
        BetweenAnd
    End Enum

    ''' <summary>A condition a collection loads by: column, comparison and value.</summary>
    <Serializable()> _
    Public Class Where

        Private ReadOnly _columnName As String
        Private ReadOnly _comparison As Comparison
        Private ReadOnly _parameterValue As Object

        Friend Sub New(ByVal columnName As String, ByVal comparison As Comparison, ByVal parameterValue As Object)
            _columnName = columnName
            _comparison = comparison
            _parameterValue = parameterValue
        End Sub

        Public ReadOnly Property ColumnName() As String
            Get
                Return _columnName
            End Get
        End Property

        Public ReadOnly Property Comparison() As Comparison
            Get
                Return _comparison
            End Get
        End Property

        Public ReadOnly Property ParameterValue() As Object
            Get
                Return _parameterValue
            End Get
        End Property

        ''' <summary>The parameter the value is sent as: "@" and the column name.</summary>
        Public ReadOnly Property ParameterName() As String
            Get
                Return "@" & _columnName
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A row of the table the record class declares. Values are kept by column name; the
    ''' record's schema, built once per class, lives in the shared BaseSchema.
    ''' </summary>
    <Serializable()> _
    Public MustInherit Class RecordBase(Of T As {RecordBase(Of T), New})
        Implements IReaderLoadable

        Private Shared _baseSchema As TableSchema.Table

        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _dirtyColumns As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private _isNew As Boolean = True
        Private _isLoaded As Boolean

        Protected Shared Property BaseSchema() As TableSchema.Table
            Get
                Return _baseSchema
            End Get
            Set(ByVal value As TableSchema.Table)
                _baseSchema = value
            End Set
        End Property

        Protected Shared ReadOnly Property IsSchemaInitialized() As Boolean
            Get
                Return _baseSchema IsNot Nothing AndAlso _baseSchema.Columns IsNot Nothing AndAlso _baseSchema.Columns.Count > 0
            End Get
        End Property

        ''' <summary>The schema of T; a first instance is made when no record of T has built it yet.</summary>
        Friend Shared Function TableSchemaOfT() As TableSchema.Table
            If _baseSchema Is Nothing Then
                Dim first As New T()
                If _baseSchema Is Nothing Then Throw New InvalidOperationException(GetType(T).Name & " builds no schema.")
            End If
            Return _baseSchema
        End Function

#Region " State "

        ''' <summary>True until the row is read from or written to the database; Save inserts while it is True.</summary>
        Public Property IsNew() As Boolean
            Get
                Return _isNew
            End Get
            Set(ByVal value As Boolean)
                _isNew = value
            End Set
        End Property

        ''' <summary>True when a column was set since the row was loaded or saved.</summary>
        Public ReadOnly Property IsDirty() As Boolean
            Get
                Return _dirtyColumns.Count > 0
            End Get
        End Property

        Public Sub MarkNew()
            _isNew = True
        End Sub

        ''' <summary>Every column of the schema starts empty (NULL).</summary>
        Public Sub SetDefaults()
            For Each col As TableSchema.TableColumn In TableSchemaOfT().Columns
                _values(col.ColumnName) = Nothing
            Next
        End Sub

        ''' <summary>The schema declares no database defaults, so this is SetDefaults.</summary>
        Public Sub ForceDefaults()
            SetDefaults()
        End Sub

#End Region

#Region " Column values "

        ''' <summary>The column's value as TValue; the type's default for NULL.</summary>
        Public Function GetColumnValue(Of TValue)(ByVal columnName As String) As TValue
            Dim value As Object = Nothing
            _values.TryGetValue(columnName, value)
            Return ValueConverter.ConvertTo(Of TValue)(value)
        End Function

        ''' <summary>
        ''' Sets the column and marks it to be written by the next update. On a row that was not
        ''' read from the database every assignment counts, since the database value is unknown.
        ''' </summary>
        Public Sub SetColumnValue(ByVal columnName As String, ByVal value As Object)
            If value Is DBNull.Value Then value = Nothing
            Dim current As Object = Nothing
            _values.TryGetValue(columnName, current)
            If Not _isLoaded OrElse Not Object.Equals(current, value) Then
                _dirtyColumns.Add(columnName)
            End If
            _values(columnName) = value
        End Sub

        ''' <summary>Copies every column value to the other record.</summary>
        Public Sub CopyTo(ByVal copyInstance As T)
            For Each entry As KeyValuePair(Of String, Object) In _values
                copyInstance.SetColumnValue(entry.Key, entry.Value)
            Next
        End Sub

#End Region

#Region " Loading "

        Protected Sub LoadByKey(ByVal keyID As Object)
            Dim pk As TableSchema.TableColumn = TableSchemaOfT().PrimaryKey
            If pk Is Nothing Then Throw New InvalidOperationException("The table " & TableSchemaOfT().TableName & " declares no primary key.")
            LoadByParam(pk.ColumnName, keyID)
        End Sub

        ''' <summary>Loads the first row whose column equals the value; with no such row the record stays new.</summary>
        Protected Sub LoadByParam(ByVal columnName As String, ByVal paramValue As Object)
            Dim table As TableSchema.Table = TableSchemaOfT()
            Dim q As New [Select](table.Provider, New String() {})
            q.From(table)
            q.AddCondition(columnName, Comparison.Equals, paramValue)
            Using reader As IDataReader = q.ExecuteReader()
                If reader.Read() Then LoadFromReader(reader)
            End Using
        End Sub

        Friend Sub LoadFromReader(ByVal reader As IDataReader) Implements IReaderLoadable.LoadFromReader
            Dim table As TableSchema.Table = TableSchemaOfT()
            For i As Integer = 0 To reader.FieldCount - 1
                Dim name As String = reader.GetName(i)
                Dim col As TableSchema.TableColumn = table.GetColumn(name)
                Dim value As Object = reader.GetValue(i)
                _values(If(col Is Nothing, name, col.ColumnName)) = If(value Is DBNull.Value, Nothing, value)
            Next
            _isLoaded = True
            _isNew = False
            _dirtyColumns.Clear()
        End Sub

#End Region

#Region " Saving "

        Private Shared Function NewParameter(ByVal col As TableSchema.TableColumn, ByVal name As String, ByVal value As Object) As SqlParameter
            Dim p As New SqlParameter(name, If(value, DBNull.Value))
            p.DbType = col.DataType
            Return p
        End Function

        ''' <summary>
        ''' Inserts a new row or updates the changed columns of an existing one. The audit columns
        ''' the table has are filled: CreatedOn/CreatedBy on insert, ModifiedOn/ModifiedBy on both.
        ''' </summary>
        Friend Sub SaveRow(ByVal userName As String, ByVal cn As SqlConnection, ByVal tx As SqlTransaction)
            Dim table As TableSchema.Table = TableSchemaOfT()
            Dim now As DateTime = DateTime.Now
            If _isNew Then
                SetAudit(table, "CreatedOn", now)
                If userName IsNot Nothing Then SetAudit(table, "CreatedBy", userName)
            End If
            SetAudit(table, "ModifiedOn", now)
            If userName IsNot Nothing Then SetAudit(table, "ModifiedBy", userName)

            Dim parameters As New List(Of SqlParameter)
            Dim sql As New StringBuilder()
            Dim pk As TableSchema.TableColumn = table.PrimaryKey
            If _isNew Then
                Dim names As New List(Of String)
                Dim values As New List(Of String)
                For Each col As TableSchema.TableColumn In table.Columns
                    If col.AutoIncrement OrElse col.IsReadOnly Then Continue For
                    Dim value As Object = Nothing
                    ' Columns left empty are not named, so the database applies its own defaults.
                    If Not _values.TryGetValue(col.ColumnName, value) OrElse value Is Nothing Then Continue For
                    Dim pName As String = "@p" & parameters.Count
                    names.Add("[" & col.ColumnName & "]")
                    values.Add(pName)
                    parameters.Add(NewParameter(col, pName, value))
                Next
                sql.Append("INSERT INTO ").Append(table.QualifiedName)
                If names.Count = 0 Then
                    sql.Append(" DEFAULT VALUES;")
                Else
                    sql.Append(" (").Append(String.Join(", ", names)).Append(") VALUES (").Append(String.Join(", ", values)).Append(");")
                End If
                If pk IsNot Nothing AndAlso pk.AutoIncrement Then sql.Append(" SELECT SCOPE_IDENTITY();")
            Else
                If pk Is Nothing Then Throw New InvalidOperationException("The table " & table.TableName & " declares no primary key.")
                Dim sets As New List(Of String)
                For Each col As TableSchema.TableColumn In table.Columns
                    If col.IsPrimaryKey OrElse col.AutoIncrement OrElse col.IsReadOnly Then Continue For
                    If Not _dirtyColumns.Contains(col.ColumnName) Then Continue For
                    Dim pName As String = "@p" & parameters.Count
                    sets.Add("[" & col.ColumnName & "] = " & pName)
                    parameters.Add(NewParameter(col, pName, GetColumnValue(Of Object)(col.ColumnName)))
                Next
                If sets.Count = 0 Then
                    ' Nothing changed: there is nothing to write.
                    _dirtyColumns.Clear()
                    Return
                End If
                Dim keyName As String = "@p" & parameters.Count
                parameters.Add(NewParameter(pk, keyName, GetColumnValue(Of Object)(pk.ColumnName)))
                sql.Append("UPDATE ").Append(table.QualifiedName).Append(" SET ").Append(String.Join(", ", sets)) _
                    .Append(" WHERE [").Append(pk.ColumnName).Append("] = ").Append(keyName).Append(";")
            End If

            Using cmd As SqlCommand = DataProvider.CreateCommand(sql.ToString(), parameters, cn, tx)
                If _isNew AndAlso pk IsNot Nothing AndAlso pk.AutoIncrement Then
                    Dim newID As Object = cmd.ExecuteScalar()
                    If newID IsNot Nothing AndAlso newID IsNot DBNull.Value Then
                        _values(pk.ColumnName) = ValueConverter.ConvertTo(newID, GetType(Long))
                    End If
                Else
                    cmd.ExecuteNonQuery()
                End If
                cmd.Parameters.Clear()
            End Using
            _isNew = False
            _isLoaded = True
            _dirtyColumns.Clear()
        End Sub

        Private Sub SetAudit(ByVal table As TableSchema.Table, ByVal columnName As String, ByVal value As Object)
            Dim col As TableSchema.TableColumn = table.GetColumn(columnName)
            If col IsNot Nothing Then SetColumnValue(col.ColumnName, value)
        End Sub

#End Region

    End Class

    ''' <summary>A record that saves and deletes itself.</summary>
    <Serializable()> _
    Public MustInherit Class ActiveRecord(Of T As {ActiveRecord(Of T), New})
        Inherits RecordBase(Of T)

        Public Sub Save()
            Save(Nothing)
        End Sub

        ''' <summary>Inserts or updates the row; userName goes to the CreatedBy/ModifiedBy columns.</summary>
        Public Sub Save(ByVal userName As String)
            Using cn As SqlConnection = TableSchemaOfT().Provider.CreateConnection()
                cn.Open()
                SaveRow(userName, cn, Nothing)
            End Using
        End Sub

        ''' <summary>Deletes the row with this primary key; returns the number of rows deleted.</summary>
        Public Shared Function Delete(ByVal keyID As Object) As Integer
            Return Delete(TableSchemaOfT().PrimaryKey.ColumnName, keyID)
        End Function

        ''' <summary>Deletes every row whose column equals the value; returns the number of rows deleted.</summary>
        Public Shared Function Delete(ByVal columnName As String, ByVal oValue As Object) As Integer
            Dim table As TableSchema.Table = TableSchemaOfT()
            Dim parameters As New List(Of SqlParameter)
            Dim sql As String = "DELETE FROM " & table.QualifiedName & " WHERE " &
                ConditionSql.Build("[" & columnName & "]", Comparison.Equals, oValue, Nothing, parameters)
            Return table.Provider.ExecuteNonQuery(sql, parameters)
        End Function

        ''' <summary>As Delete(columnName, oValue): the row is removed, so no user is recorded on it.</summary>
        Public Shared Function Delete(ByVal columnName As String, ByVal oValue As Object, ByVal userName As String) As Integer
            Return Delete(columnName, oValue)
        End Function

    End Class

    ''' <summary>
    ''' The records of one table, loaded by the conditions and order set on the collection.
    ''' </summary>
    <Serializable()> _
    Public MustInherit Class ActiveList(Of T As {ActiveRecord(Of T), New}, TList As {ActiveList(Of T, TList), New})
        Inherits List(Of T)
        Implements IReaderLoadable

        Protected wheres As New List(Of Where)
        Private ReadOnly _orderDesc As New List(Of String)

        Private Function Self() As TList
            Return DirectCast(CObj(Me), TList)
        End Function

        Public Function Where(ByVal columnName As String, ByVal value As Object) As TList
            Return Where(columnName, Comparison.Equals, value)
        End Function

        Public Function Where(ByVal columnName As String, ByVal comp As Comparison, ByVal value As Object) As TList
            wheres.Add(New Where(columnName, comp, value))
            Return Self()
        End Function

        Public Function OrderByDesc(ByVal columnName As String) As TList
            _orderDesc.Add(columnName)
            Return Self()
        End Function

        ''' <summary>Replaces the contents with the rows that meet the conditions.</summary>
        Public Function Load() As TList
            Dim table As TableSchema.Table = RecordBase(Of T).TableSchemaOfT()
            Dim q As New [Select](table.Provider, New String() {})
            q.From(table)
            For Each w As Where In wheres
                q.AddCondition(w.ColumnName, w.Comparison, w.ParameterValue)
            Next
            If _orderDesc.Count > 0 Then q.OrderDesc(_orderDesc.ToArray())
            Using reader As IDataReader = q.ExecuteReader()
                LoadFromReader(reader)
            End Using
            Return Self()
        End Function

        Friend Sub LoadFromReader(ByVal reader As IDataReader) Implements IReaderLoadable.LoadFromReader
            Clear()
            While reader.Read()
                Dim item As New T()
                DirectCast(item, IReaderLoadable).LoadFromReader(reader)
                Add(item)
            End While
        End Sub

        Public Function GetList() As List(Of T)
            Return New List(Of T)(Me)
        End Function

        Public Sub BatchSave()
            BatchSave(Nothing)
        End Sub

        ''' <summary>Saves every record in one transaction: all are written or none.</summary>
        Public Sub BatchSave(ByVal userName As String)
            If Count = 0 Then Return
            Using cn As SqlConnection = RecordBase(Of T).TableSchemaOfT().Provider.CreateConnection()
                cn.Open()
                Using tx As SqlTransaction = cn.BeginTransaction()
                    For Each item As T In Me
                        item.SaveRow(userName, cn, tx)
                    Next
                    tx.Commit()
                End Using
            End Using
        End Sub

        Public Sub SaveAll(ByVal userName As String)
            BatchSave(userName)
        End Sub

    End Class

    ''' <summary>Base of the generated controller classes.</summary>
    Public MustInherit Class ActiveController(Of T As {ActiveRecord(Of T), New}, TList As {ActiveList(Of T, TList), New})
    End Class

End Namespace
