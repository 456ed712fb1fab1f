' Maps the D_IVA table of the accounting database to objects through SubSonic: D_IVA is one row,
' and D_IVACollection is a list of rows that can also be narrowed in memory. The table schema is
' built once, on first use, and registered with the "SubSonicProviderContabilidade" provider, so
' every constructor calls SetSQLProps before it touches defaults or loads data. Properties read
' and write column values by the names in the Columns structure. Nullable columns are exposed as
' plain values with a companion HasValue flag. The shared Insert and Update helpers fill a new
' object from parameters and save it under the current user's name.
Option Strict Off
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab

    '''<summary>
    ''' Controller class for D_IVA
    ''' </summary>
    <System.Serializable()> _
    Public Class D_IVACollection
        Inherits ActiveList(Of D_IVA, D_IVACollection)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Removes, in place, every loaded item that fails one of the collection's where clauses.
        ''' Each clause's ColumnName is matched to a public property of the same name, and that
        ''' property is read by reflection. Only Equals comparisons can remove an item; any other
        ''' comparison keeps it. No database query is run.
        ''' </summary>
        Public Function Filter() As D_IVACollection
            ' Walks from the last index down, so removing item i never shifts the items still to
            ' be visited. For example, with 5 items, removing index 3 leaves indexes 0 to 2 in
            ' place.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_IVA = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    ' The lookup is by exact property name, so a where clause must use a name such
                    ' as "IVA" that exists as a property on D_IVA.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares the boxed values with their types, so a
                                ' Double property value of 23 does not equal an Integer parameter
                                ' of 23. Null IVA, CreatedOn and ModifiedOn columns are read as 0
                                ' or 1900-01-01 here, not as Nothing.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    ' A single failing clause is enough to drop the item, so the remaining clauses
                    ' for it are skipped.
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns the same list instance, now shortened, not a copy.
            Return Me
        End Function
    End Class

    '''<summary>
    ''' Active Record object model for the D_IVA table.
    ''' </summary>
    <System.Serializable()> _
    Public Class D_IVA
        Inherits ActiveRecord(Of D_IVA)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Loads the schema first, then applies the column defaults, then marks the record as new,
        ''' so a later Save inserts rather than updates.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' SetDefaults is skipped here. When useDatabaseDefaults is True, ForceDefaults is called
        ''' instead; when it is False, no defaults are applied at all.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Fetches the row whose primary key equals keyID. The defaults applied just before are
        ''' replaced by whatever the load fills in.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row by matching a single column name against a value, rather than by key.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Ensures the shared schema exists before an instance reads or writes any column.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"


        ''' <summary>
        ''' Builds the schema on first access if no constructor has run yet, so static callers such
        ''' as CreateQuery and the typed column properties still get a populated table.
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
        ''' Runs its body only while IsSchemaInitialized is false, so the columns are declared and
        ''' registered once. The order of the Add calls fixes the column indexes 0 to 6 that the
        ''' typed column properties rely on.
        ''' </summary>
        Private Shared Sub GetTableSchema()

            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("D_IVA", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                Dim colvarPKIVA As New TableSchema.TableColumn(schema)
                colvarPKIVA.ColumnName = "PK_IVA"
                colvarPKIVA.DataType = DbType.Int32
                colvarPKIVA.MaxLength = 0
                ' The primary key is filled by the database on insert. For that reason Insert
                ' never sets PK_IVA, while Update must set it.
                colvarPKIVA.AutoIncrement = True
                colvarPKIVA.IsNullable = False
                colvarPKIVA.IsPrimaryKey = True
                colvarPKIVA.IsForeignKey = False
                colvarPKIVA.IsReadOnly = False
                schema.Columns.Add(colvarPKIVA)

                Dim colvarIVA As New TableSchema.TableColumn(schema)
                colvarIVA.ColumnName = "IVA"
                colvarIVA.DataType = DbType.Double
                colvarIVA.MaxLength = 0
                colvarIVA.AutoIncrement = False
                colvarIVA.IsNullable = True
                colvarIVA.IsPrimaryKey = False
                colvarIVA.IsForeignKey = False
                colvarIVA.IsReadOnly = False
                schema.Columns.Add(colvarIVA)

                Dim colvarDescricaoIVA As New TableSchema.TableColumn(schema)
                colvarDescricaoIVA.ColumnName = "DescricaoIVA"
                colvarDescricaoIVA.DataType = DbType.AnsiString
                ' DescricaoIVA is a non-Unicode string of at most 255 characters; CreatedBy and
                ' ModifiedBy allow 50.
                colvarDescricaoIVA.MaxLength = 255
                colvarDescricaoIVA.AutoIncrement = False
                colvarDescricaoIVA.IsNullable = True
                colvarDescricaoIVA.IsPrimaryKey = False
                colvarDescricaoIVA.IsForeignKey = False
                colvarDescricaoIVA.IsReadOnly = False
                schema.Columns.Add(colvarDescricaoIVA)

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
                colvarCreatedBy.MaxLength = 50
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
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_IVA", schema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a query bound to this table's schema, which it first builds if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        <XmlAttribute("PK_IVA")> _
        Public Property PK_IVA() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_IVA)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_IVA, value)
            End Set
        End Property

        ''' <summary>
        ''' A null IVA column reads as 0, so IVAHasValue is the way to tell null apart from a real
        ''' zero rate.
        ''' </summary>
        <XmlAttribute("IVA")> _
        Public Property IVA() As Double
            Get
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.IVA)
                If Not current.HasValue Then
                    Return 0
                Else
                    Return current.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.IVA, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property IVAHasValue() As Boolean
            Get
                ' True only when the stored value is not null.
                Return GetColumnValue(Of System.Nullable(Of Double))(Columns.IVA).HasValue
            End Get
            Set(value As Boolean)
                ' Setting False writes null. Setting True writes 0 only if the column is currently
                ' null, and leaves an existing value untouched.
                Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.IVA)
                If value = False Then
                    SetColumnValue(Columns.IVA, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.IVA, 0)
                End If
            End Set
        End Property

        <XmlAttribute("DescricaoIVA")> _
        Public Property DescricaoIVA() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoIVA)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescricaoIVA, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as 1 January 1900 instead of raising an error.
                Dim result As DateTime
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not current.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = current.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
            End Get
            Set(value As Boolean)
                ' Setting False clears the column. Setting True fills in 1 January 1900 only when
                ' it is null, which matches what the getter already reports.
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not current.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Follows the same rule as CreatedOn: a null column reads as 1 January 1900.
                Dim result As DateTime
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not current.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = current.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
            End Get
            Set(value As Boolean)
                ' Setting False nulls ModifiedOn. Setting True writes 1 January 1900 only if no
                ' value is present.
                Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not current.HasValue Then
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

#End Region


#Region "Shared Helper Finders"


#End Region

#Region "Shared Insert"
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varIVA As Double, ByVal varDescricaoIVA As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            ' The default constructor applies the column defaults first, so the assignments below
            ' override them and the record is saved as an insert.
            Dim item As New D_IVA()

            item.IVA = varIVA
            item.DescricaoIVA = varDescricaoIVA
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy


            ' HttpContext.Current is Nothing outside a web request. The save is then attributed to
            ' the thread principal's identity name instead.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub


#End Region

#Region "Shared Update"
        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_IVA As Integer, ByVal varIVA As Double, ByVal varDescricaoIVA As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            ' The object is not loaded from the database. Every column is overwritten with the
            ' parameter values, so a null date column becomes the DateTime that was passed in.
            Dim item As New D_IVA()

            item.PK_IVA = varPK_IVA
            item.IVA = varIVA
            item.DescricaoIVA = varDescricaoIVA
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' Clearing IsNew makes Save issue an update for the row whose key is varPK_IVA,
            ' instead of an insert.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub


#End Region

#Region "Typed Columns"

        Public Shared ReadOnly Property PK_IVAColumn() As TableSchema.TableColumn
            Get
                ' Looks columns up by position, so each index here must follow the Add order in
                ' GetTableSchema. For example, IVA is added second and so sits at index 1.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property IVAColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoIVAColumn() As TableSchema.TableColumn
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

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings. The property accessors use them as keys for
        ''' GetColumnValue and SetColumnValue, and Filter matches where clauses against property
        ''' names that equal these strings.
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            ''' <summary>
            ''' DatabaseColumn PK_IVA
            ''' </summary>
            Public Shared PK_IVA As String = "PK_IVA"
            ''' <summary>
            ''' DatabaseColumn IVA
            ''' </summary>
            Public Shared IVA As String = "IVA"
            ''' <summary>
            ''' DatabaseColumn DescricaoIVA
            ''' </summary>
            Public Shared DescricaoIVA As String = "DescricaoIVA"
            ''' <summary>
            ''' DatabaseColumn CreatedOn
            ''' </summary>
            Public Shared CreatedOn As String = "CreatedOn"
            ''' <summary>
            ''' DatabaseColumn CreatedBy
            ''' </summary>
            Public Shared CreatedBy As String = "CreatedBy"
            ''' <summary>
            ''' DatabaseColumn ModifiedOn
            ''' </summary>
            Public Shared ModifiedOn As String = "ModifiedOn"
            ''' <summary>
            ''' DatabaseColumn ModifiedBy
            ''' </summary>
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure

#End Region


    End Class

End Namespace
