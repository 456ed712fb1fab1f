' Maps the M_AtasOrdemTrabalhos table of the SubSonicProviderContabilidade provider onto a
' SubSonic ActiveRecord with typed properties. Every constructor first calls SetSQLProps, which
' builds the column schema once, stores it in BaseSchema and registers it with the provider, so
' later queries and saves can find it. Properties read and write row values through GetColumnValue
' and SetColumnValue, keyed by the names in the Columns structure. Nullable columns also have a
' HasValue companion and return a fixed default when empty. The shared Insert and Update methods
' fill a fresh item and save it under the current web or thread user name.
Imports SubSonic
Imports SubSonic.DataService
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab

#Region "Table Structure"
    ''' <summary>
    ''' One instance wraps one row, while the table schema is shared by all instances through
    ''' BaseSchema. The IsSchemaInitialized check in GetTableSchema means the schema is declared at
    ''' most once.
    ''' </summary>
    <Serializable()> Public Class M_AtasOrdemTrabalhos
        Inherits ActiveRecord(Of M_AtasOrdemTrabalhos)

#Region " Constructors "

        ''' <summary>
        ''' The schema is set up before SetDefaults, so defaults are applied to known columns.
        ''' MarkNew then makes a later Save insert a row instead of updating one.
        ''' </summary>
        Public Sub New()
            Me.SetSQLProps()
            Me.InitSetDefaults()
            MarkNew()
        End Sub
        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults replaces SetDefaults. When it is False,
        ''' neither runs, so the columns start without any defaults applied.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' This constructor fills the row from the database by primary key and does not call
        ''' MarkNew, so a later Save targets the loaded row.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' This constructor fills the row by matching the named column against the given value,
        ''' after the schema and defaults are in place.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' This method is shared and is called by every constructor and by the Schema accessor, so
        ''' the column definitions exist before any value is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' The schema is built on demand, so shared members such as CreateQuery and the column
        ''' accessors work before any instance has been created.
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
        ''' The nine columns are added in a fixed order, and the column accessor properties below
        ''' read them by position (0 to 8). Adding, removing or reordering a column here shifts
        ''' every later index.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_AtasOrdemTrabalhos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"

                ' The primary key is auto-incremented and not nullable, so the database assigns it
                ' on insert. Insert never sets it.
                Dim colvarPK_AtasOrdemTrabalhos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_AtasOrdemTrabalhos.ColumnName = "PK_AtasOrdemTrabalhos"
                colvarPK_AtasOrdemTrabalhos.DataType = DbType.Int32
                colvarPK_AtasOrdemTrabalhos.MaxLength = 0
                colvarPK_AtasOrdemTrabalhos.AutoIncrement = True
                colvarPK_AtasOrdemTrabalhos.IsNullable = False
                colvarPK_AtasOrdemTrabalhos.IsPrimaryKey = True
                colvarPK_AtasOrdemTrabalhos.IsForeignKey = False
                colvarPK_AtasOrdemTrabalhos.IsReadOnly = False
                schema.Columns.Add(colvarPK_AtasOrdemTrabalhos)

                ' FK_Ata is nullable and flagged IsForeignKey False, so the schema carries no
                ' relationship information for it.
                Dim colvarFK_Ata As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Ata.ColumnName = "FK_Ata"
                colvarFK_Ata.DataType = DbType.Int32
                colvarFK_Ata.MaxLength = 0
                colvarFK_Ata.AutoIncrement = False
                colvarFK_Ata.IsNullable = True
                colvarFK_Ata.IsPrimaryKey = False
                colvarFK_Ata.IsForeignKey = False
                colvarFK_Ata.IsReadOnly = False
                schema.Columns.Add(colvarFK_Ata)

                Dim colvarOrdemTrabalhos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarOrdemTrabalhos.ColumnName = "OrdemTrabalhos"
                ' AnsiString is a non-Unicode string type. Its length limit here is 500, while the
                ' user-name columns below allow 250.
                colvarOrdemTrabalhos.DataType = DbType.AnsiString
                colvarOrdemTrabalhos.MaxLength = 500
                colvarOrdemTrabalhos.AutoIncrement = False
                colvarOrdemTrabalhos.IsNullable = True
                colvarOrdemTrabalhos.IsPrimaryKey = False
                colvarOrdemTrabalhos.IsForeignKey = False
                colvarOrdemTrabalhos.IsReadOnly = False
                schema.Columns.Add(colvarOrdemTrabalhos)

                ' The six audit columns that follow are all nullable. Their properties substitute
                ' 1900-01-01 for a missing date.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before the schema is registered. Once it is set, the
                ' Schema accessor no longer calls SetSQLProps.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AtasOrdemTrabalhos", schema)
            End If
        End Sub

        ''' <summary>
        ''' The returned Query is bound to this table's schema, which is built first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        <XmlAttribute("PK_AtasOrdemTrabalhos")>
        Public Property PK_AtasOrdemTrabalhos() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_AtasOrdemTrabalhos)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_AtasOrdemTrabalhos, value)
            End Set
        End Property

        ''' <summary>
        ''' In this Integer function, Return Nothing yields 0, so a null FK_Ata and a stored 0 read
        ''' the same. Use FK_AtaHasValue to tell them apart.
        ''' </summary>
        <XmlAttribute("FK_Ata")>
        Public Property FK_Ata() As Integer
            Get
                Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Ata)
                If ret Is Nothing Then
                    Return Nothing
                End If
                ' At this point ret is known to be non-null, so the implicit conversion from
                ' Integer? to Integer succeeds.
                Return ret
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Ata, value)
            End Set
        End Property
        ''' <summary>
        ''' The getter reports whether the column holds a value. Setting False stores Nothing.
        ''' Setting True stores 0 only when the column is currently null. For example, null becomes
        ''' 0, while an existing 42 stays 42.
        ''' </summary>
        <XmlIgnore>
        Public Property FK_AtaHasValue() As Boolean
            Get
                Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Ata)
                Return ret.HasValue
            End Get
            Set(ByVal hasValue As Boolean)
                Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Ata)
                If (Not hasValue) Then
                    SetColumnValue(Columns.FK_Ata, Nothing)
                Else
                    If (hasValue And Not ret.HasValue) Then
                        SetColumnValue(Columns.FK_Ata, 0)
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("OrdemTrabalhos")>
        Public Property OrdemTrabalhos() As String
            Get
                Return GetColumnValue(Of String)(Columns.OrdemTrabalhos)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.OrdemTrabalhos, value)
            End Set
        End Property

        ''' <summary>
        ''' A null CreatedOn reads as 1900-01-01, the same date CreatedOnHasValue writes. After
        ''' CreatedOnHasValue = True on an empty row, the getter and the database both hold that
        ''' date rather than null.
        ''' </summary>
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn() As DateTime
            Get
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If ret Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return ret
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' This follows the same pattern as FK_AtaHasValue, with 1900-01-01 as the value used to
        ''' fill an empty column.
        ''' </summary>
        <XmlIgnore>
        Public Property CreatedOnHasValue() As Boolean
            Get
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                Return ret.HasValue
            End Get
            Set(ByVal hasValue As Boolean)
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If (Not hasValue) Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If (hasValue And Not ret.HasValue) Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' ModifiedOn behaves like CreatedOn: null reads as 1900-01-01, and only ModifiedOnHasValue
        ''' = False stores null.
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn() As DateTime
            Get
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If ret Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return ret
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return ret.HasValue
            End Get
            Set(ByVal hasValue As Boolean)
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If (Not hasValue) Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If (hasValue And Not ret.HasValue) Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' DeletedOn behaves like CreatedOn: null reads as 1900-01-01, and only DeletedOnHasValue =
        ''' False stores null.
        ''' </summary>
        <XmlAttribute("DeletedOn")>
        Public Property DeletedOn() As DateTime
            Get
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If ret Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return ret
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property DeletedOnHasValue() As Boolean
            Get
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                Return ret.HasValue
            End Get
            Set(ByVal hasValue As Boolean)
                Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If (Not hasValue) Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If (hasValue And Not ret.HasValue) Then
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("DeletedBy")>
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' The parameterless constructor marks the item new, so Save inserts a row and the database
        ''' supplies the key. FK_Ata and the three dates are non-nullable parameters, so this path
        ''' always writes a value to them. The string arguments may still be Nothing.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Ata As Integer, ByVal varOrdemTrabalhos As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New M_AtasOrdemTrabalhos()

            item.FK_Ata = varFK_Ata
            item.OrdemTrabalhos = varOrdemTrabalhos
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' HttpContext.Current is Nothing outside an ASP.NET request. In that case the name of
            ' the current thread principal is passed to Save instead of the web user's name.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' The item is built from the arguments without loading the existing row. Every column is
        ''' written from its parameter, so callers must pass the current values of any fields they
        ''' do not mean to change.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_AtasOrdemTrabalhos As Integer, ByVal varFK_Ata As Integer, ByVal varOrdemTrabalhos As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New M_AtasOrdemTrabalhos()

            item.PK_AtasOrdemTrabalhos = varPK_AtasOrdemTrabalhos
            item.FK_Ata = varFK_Ata
            item.OrdemTrabalhos = varOrdemTrabalhos
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Without this line, the MarkNew call in the constructor would make Save insert a new
            ' row instead of updating the row keyed by varPK_AtasOrdemTrabalhos.
            item.IsNew = False

            ' User name resolution is the same as in Insert: the web user inside a request,
            ' otherwise the current thread principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Index 0 is the first column added in GetTableSchema. The accessors that follow continue
        ''' in that same order up to index 8.
        ''' </summary>
        Public Shared ReadOnly Property PK_AtasOrdemTrabalhosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_AtaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property OrdemTrabalhosColumn() As TableSchema.TableColumn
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
                ' Index 8 is DeletedBy, the last column added. The count of columns in
                ' GetTableSchema sets the upper bound of these indices.
                Return Schema.Columns(8)
            End Get
        End Property

        Public Structure Columns
            Public x As Integer
            ''' <summary>
            ''' Each of these strings must equal the matching ColumnName in GetTableSchema, since
            ''' they are the keys used by GetColumnValue and SetColumnValue.
            ''' </summary>
            Public Shared PK_AtasOrdemTrabalhos As String = "PK_AtasOrdemTrabalhos"
            Public Shared FK_Ata As String = "FK_Ata"
            Public Shared OrdemTrabalhos As String = "OrdemTrabalhos"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure
#End Region

    End Class
#End Region

End Namespace
