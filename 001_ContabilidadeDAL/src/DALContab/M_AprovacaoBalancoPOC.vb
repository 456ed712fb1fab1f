' Maps the dbo table M_AprovacaoBalancoPOC to a SubSonic ActiveRecord class, and adds a collection
' type whose Filter method trims loaded records in memory against its where clauses.
' GetTableSchema builds the table schema once, on demand, and registers it with the
' SubSonicProviderContabilidade provider. Every constructor, the Schema property and CreateQuery
' go through it before any column is touched. Typed properties read and write values by the names
' kept in the Columns structure. They turn database NULLs into 0 or 1 January 1900 and expose
' matching HasValue flags to tell those apart. The shared Insert and Update helpers build a record
' from their arguments and save it under the current web or thread user name.
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_AprovacaoContas class.
''' </summary>
<Serializable()> _
Public Class M_AprovacaoContasCollection
    Inherits ActiveList(Of M_AprovacaoContas, M_AprovacaoContasCollection)


    ''' <summary>
    ''' Removes, in place, every item that fails an Equals condition in the inherited wheres list.
    ''' It returns this same collection, so calls can be chained. Where clauses with any other
    ''' Comparison are not applied here, so they never remove an item.
    ''' </summary>
    Public Function Filter() As M_AprovacaoContasCollection
        ' Walks from the last index down to 0, so removing the current item does not shift the
        ' items still to be visited. With Count 0 the body never runs and the collection comes
        ' back unchanged.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_AprovacaoContas = Me(i)
            ' Each item is tested against every where clause in turn, and it must pass all Equals
            ' clauses to stay.
            For Each wh As SubSonic.Where In wheres
                ' Reset for each clause; only a failing Equals clause sets it.
                Dim removeItem As Boolean = False
                ' The clause's ColumnName is used as a property name on the item, so it must match
                ' a public property of the record type exactly.
                Dim propInfo As PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                If propInfo.CanRead Then
                    Dim val = propInfo.GetValue(item, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values by type and value and treats two
                            ' Nothing values as equal, so a NULL column matches a Nothing
                            ' parameter. The types must also agree: a boxed Integer 5 does not
                            ' equal a boxed Long 5, so such an item would be removed.
                            If Not Object.Equals(val, wh.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If

                If removeItem Then
                    Me.Remove(item)
                    ' Once the item is removed, the remaining clauses are skipped rather than
                    ' tested against an item no longer in the list.
                    Exit For
                End If
            Next
        Next
        ' The same instance is returned, not a copy, so the caller's collection has already lost
        ' the filtered items.
        Return Me
    End Function
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the M_AprovacaoBalancoPOC table.
''' </summary>
<Serializable()> _
Public Class M_AprovacaoBalancoPOC
    Inherits ActiveRecord(Of M_AprovacaoBalancoPOC)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds an empty record for inserting. It makes sure the schema exists, applies column
    ''' defaults through InitSetDefaults, then flags the record as new so Save issues an insert.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Like the parameterless constructor, but it never calls SetDefaults. When useDatabaseDefaults
    ''' is True, ForceDefaults is applied instead; when False, no defaults are set at all.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Single private entry point for defaults, shared by the parameterless, key and column/value
    ''' constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value. The schema must be set up first because
    ''' loading needs the table's key column.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row where columnName equals columnValue. Defaults are applied before the load, so
    ''' loaded values are set after them.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared wrapper used by each constructor and by Schema. The schema is built only on the first
    ''' call, because GetTableSchema does nothing once IsSchemaInitialized is true.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first access, so shared callers such as CreateQuery and the typed
    ''' column properties work before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Columns are added in a fixed order. The typed column properties further down fetch them by
    ''' position 0 to 8, so adding, removing or reordering a column here must be mirrored there.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("M_AprovacaoBalancoPOC", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts with an empty column collection that the blocks below fill one column at a
            ' time.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKAprovacaoBalancoPOC As New TableSchema.TableColumn(schema)
            ' Identity primary key: AutoIncrement lets the database assign the value on insert,
            ' which is why Insert takes no key argument.
            colvarPKAprovacaoBalancoPOC.ColumnName = "PK_AprovacaoBalancoPOC"
            colvarPKAprovacaoBalancoPOC.DataType = DbType.Int32
            colvarPKAprovacaoBalancoPOC.MaxLength = 0
            colvarPKAprovacaoBalancoPOC.AutoIncrement = True
            colvarPKAprovacaoBalancoPOC.IsNullable = False
            colvarPKAprovacaoBalancoPOC.IsPrimaryKey = True
            colvarPKAprovacaoBalancoPOC.IsForeignKey = False
            colvarPKAprovacaoBalancoPOC.IsReadOnly = False
            schema.Columns.Add(colvarPKAprovacaoBalancoPOC)

            Dim colvarFK_BalancoPOC As New TableSchema.TableColumn(schema)
            colvarFK_BalancoPOC.ColumnName = "FK_BalancoPOC"
            colvarFK_BalancoPOC.DataType = DbType.Int32
            colvarFK_BalancoPOC.MaxLength = 0
            colvarFK_BalancoPOC.AutoIncrement = False
            ' Marked nullable, which is why the FK_BalancoPOC property reads it as Nullable(Of
            ' Integer) and has a HasValue companion.
            colvarFK_BalancoPOC.IsNullable = True
            colvarFK_BalancoPOC.IsPrimaryKey = False
            colvarFK_BalancoPOC.IsForeignKey = False
            colvarFK_BalancoPOC.IsReadOnly = False
            schema.Columns.Add(colvarFK_BalancoPOC)

            Dim colvarDataAprovacao As New TableSchema.TableColumn(schema)
            colvarDataAprovacao.ColumnName = "DataAprovacao"
            colvarDataAprovacao.DataType = DbType.DateTime
            colvarDataAprovacao.MaxLength = 0
            colvarDataAprovacao.AutoIncrement = False
            colvarDataAprovacao.IsNullable = True
            colvarDataAprovacao.IsPrimaryKey = False
            colvarDataAprovacao.IsForeignKey = False
            colvarDataAprovacao.IsReadOnly = False
            schema.Columns.Add(colvarDataAprovacao)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' AnsiString with MaxLength 250 describes a non-Unicode text column of up to 250
            ' characters; ModifiedBy and DeletedBy use the same settings.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' Stored in the shared BaseSchema, which the Schema property returns on later calls
            ' without rebuilding.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AprovacaoBalancoPOC", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a SubSonic Query over this table. Reading Schema here builds the schema if no
    ''' instance has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_AprovacaoBalancoPOC")> _
    Public Property PK_AprovacaoBalancoPOC() As Integer
        Get
            ' The key column is NOT NULL, so it is read straight as Integer with no NULL handling.
            Return GetColumnValue(Of Integer)(Columns.PK_AprovacaoBalancoPOC)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AprovacaoBalancoPOC, value)
        End Set
    End Property

    <XmlAttribute("FK_BalancoPOC")> _
    Public Property FK_BalancoPOC() As Integer
        Get
            ' A NULL foreign key reads as 0, so 0 can mean either a stored zero or no value;
            ' FK_BalancoPOCHasValue tells the two apart.
            Dim l_Value = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoPOC)
            If Not l_Value.HasValue Then
                Return 0
            Else
                Return l_Value.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a non-null value; only setting FK_BalancoPOCHasValue to False writes
            ' NULL.
            SetColumnValue(Columns.FK_BalancoPOC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_BalancoPOCHasValue() As Boolean
        Get
            ' True exactly when the column holds a non-NULL value, including a stored 0.
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoPOC)
            If l_GetColumnValue.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes NULL, True on a NULL column writes 0, and True on a column that already
            ' has a value leaves it unchanged. For example, if the column is NULL and this is set
            ' to True, 0 is stored; FK_BalancoPOC then reads 0 and HasValue reads True.
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoPOC)
            If Not value Then
                SetColumnValue(Columns.FK_BalancoPOC, Nothing)
            ElseIf value = True And Not l_GetColumnValue.HasValue Then
                SetColumnValue(Columns.FK_BalancoPOC, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataAprovacao")> _
    Public Property DataAprovacao() As DateTime
        Get
            ' A NULL date reads as 1 January 1900 instead of throwing. Use DataAprovacaoHasValue
            ' to tell a stored 1900-01-01 from NULL.
            Dim l_Value = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAprovacao)
            If Not l_Value.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return l_Value.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Stores the date as given, so assigning the 1900 sentinel saves it as a real value,
            ' not as NULL.
            SetColumnValue(Columns.DataAprovacao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataAprovacaoHasValue() As Boolean
        Get
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAprovacao)
            If l_GetColumnValue.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as the other HasValue setters. Setting True keeps an existing date or
            ' fills a NULL with 1 January 1900. Setting False stores NULL, after which
            ' DataAprovacao reads 1900-01-01 and this reads False.
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAprovacao)
            If Not value Then
                SetColumnValue(Columns.DataAprovacao, Nothing)
            ElseIf value = True And Not l_GetColumnValue.HasValue Then
                SetColumnValue(Columns.DataAprovacao, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Follows the same NULL-to-1900 rule as DataAprovacao; ModifiedOn and DeletedOn below
            ' behave identically.
            Dim l_Value = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not l_Value.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return l_Value.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If l_GetColumnValue.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a NULL CreatedOn stores 1 January 1900; it does not fill in the
            ' current time.
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And Not l_GetColumnValue.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String columns pass NULL through as Nothing, so they need no sentinel or HasValue
            ' companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim l_Value = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not l_Value.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return l_Value.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If l_GetColumnValue.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And Not l_GetColumnValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim l_Value = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not l_Value.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return l_Value.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If l_GetColumnValue.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim l_GetColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value = True And Not l_GetColumnValue.HasValue Then
                ' After DeletedOnHasValue is set to True on a NULL column, DeletedOn holds 1
                ' January 1900 and is saved as that value, not left NULL.
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Creates a new row from the arguments and saves it immediately. Every nullable column gets a
    ''' non-null value here, so dates are stored as passed, including any 1900 sentinel; NULL cannot
    ''' be written through this helper.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_BalancoPOC As Integer, ByVal varDataAprovacao As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New M_AprovacaoBalancoPOC()
        item.FK_BalancoPOC = varFK_BalancoPOC
        item.DataAprovacao = varDataAprovacao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Inside an ASP.NET request, the request user's name is passed to Save; otherwise the
        ' current thread principal's name is used.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the row with key varPK_AprovacaoBalancoPOC without loading it first. Every column
    ''' is replaced with the given values, including CreatedOn and CreatedBy.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_AprovacaoBalancoPOC As Integer, ByVal varFK_BalancoPOC As Integer, ByVal varDataAprovacao As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New M_AprovacaoBalancoPOC()
        item.PK_AprovacaoBalancoPOC = varPK_AprovacaoBalancoPOC
        item.FK_BalancoPOC = varFK_BalancoPOC
        item.DataAprovacao = varDataAprovacao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' The constructor marked the record as new; clearing IsNew makes Save issue an update on
        ' the primary key instead of an insert.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Index 0 matches the first column added in GetTableSchema; each accessor below relies on that
    ''' same order, up to DeletedBy at index 8.
    ''' </summary>
    Public Shared ReadOnly Property PK_AprovacaoBalancoPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_BalancoPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DataAprovacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Holds the column names used as keys by GetColumnValue and SetColumnValue; each must equal
    ''' the ColumnName given in GetTableSchema, or the property reads and writes would miss the
    ''' column.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, and this otherwise
        ''' unused field supplies it.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Shared, so the names are read as Columns.PK_AprovacaoBalancoPOC without creating an
        ''' instance of the structure.
        ''' </summary>
        Public Shared PK_AprovacaoBalancoPOC As String = "PK_AprovacaoBalancoPOC"
        Public Shared FK_BalancoPOC As String = "FK_BalancoPOC"
        Public Shared DataAprovacao As String = "DataAprovacao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"


    End Structure

#End Region

End Class
End Namespace
