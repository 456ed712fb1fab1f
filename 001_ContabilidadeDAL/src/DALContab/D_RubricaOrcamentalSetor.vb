' Maps one row of the D_RubricaOrcamentalSetor table to an object and saves it through SubSonic's
' ActiveRecord base. Every constructor calls SetSQLProps first, so the shared table schema is
' built and registered with the "SubSonicProviderContabilidade" provider before any column is read
' or written. Each property reads and writes its column through GetColumnValue/SetColumnValue,
' using the names in the Columns structure. Nullable columns are exposed as plain values with a
' fallback for null, plus a companion HasValue property that can read or set the null state. The
' shared Insert and Update helpers fill a new object from arguments and save it under the current
' user's name.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_RubricaOrcamentalSetor table.
    ''' </summary>
    <Serializable()> _
    Public Class D_RubricaOrcamentalSetor
        Inherits ActiveRecord(Of D_RubricaOrcamentalSetor)

#Region " Constructors "

        ''' <summary>
        ''' Runs the schema setup first, then the default values, then MarkNew, so a later Save
        ''' treats the object as a new row; Update below sets IsNew to False to get the opposite.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Uses ForceDefaults instead of SetDefaults when the flag is True; when it is False, no
        ''' defaults are applied at all and the columns start unset.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wrapper so the constructors share one call for applying defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Defaults are applied before the load, so any column the load does not fill keeps its
        ''' default; MarkNew is not called here, so the new-or-loaded state is left to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' columnName should be one of the Columns names; defaults are applied before LoadByParam
        ''' for the same reason as in the key constructor.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region " Schema and Query Accessor  "
        ''' <summary>
        ''' Must run before any column access, because the property accessors and the index-based
        ''' column accessors all depend on BaseSchema being set.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Builds the schema on first use when no instance has been constructed yet, so shared
        ''' callers such as CreateQuery work without creating an object.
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
        ''' The IsSchemaInitialized guard means the column list is built once and then shared by all
        ''' instances. The order of the Columns.Add calls fixes each column's index, which the
        ''' accessors from PK_RubricaOrcamentalSetorColumn onward read by position.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_RubricaOrcamentalSetor", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The column collection must exist before any column is added below.
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                ' The table is addressed under the dbo schema when SubSonic builds SQL for it.
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPK_RubricaOrcamentalSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Identity primary key: Insert never sets it and leaves the value to the database,
                ' while Update must supply it to find the row.
                colvarPK_RubricaOrcamentalSetor.ColumnName = "PK_RubricaOrcamentalSetor"
                colvarPK_RubricaOrcamentalSetor.DataType = DbType.Int32
                colvarPK_RubricaOrcamentalSetor.MaxLength = 0
                colvarPK_RubricaOrcamentalSetor.AutoIncrement = True
                colvarPK_RubricaOrcamentalSetor.IsNullable = False
                colvarPK_RubricaOrcamentalSetor.IsPrimaryKey = True
                colvarPK_RubricaOrcamentalSetor.IsForeignKey = False
                colvarPK_RubricaOrcamentalSetor.IsReadOnly = False

                schemaTable.Columns.Add(colvarPK_RubricaOrcamentalSetor)

                ' Declared nullable, with IsForeignKey False, so the schema records no relation
                ' for this column; null here is what the property below reports as 0.
                Dim colvarFK_RubricaOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_RubricaOrcamental.ColumnName = "FK_RubricaOrcamental"
                colvarFK_RubricaOrcamental.DataType = DbType.Int32
                colvarFK_RubricaOrcamental.MaxLength = 0
                colvarFK_RubricaOrcamental.AutoIncrement = False
                colvarFK_RubricaOrcamental.IsNullable = True
                colvarFK_RubricaOrcamental.IsPrimaryKey = False
                colvarFK_RubricaOrcamental.IsForeignKey = False
                colvarFK_RubricaOrcamental.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_RubricaOrcamental)

                ' Same nullable Int32 layout as FK_RubricaOrcamental, and likewise not marked as a
                ' foreign key.
                Dim colvarFK_Setor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_Setor.ColumnName = "FK_Setor"
                colvarFK_Setor.DataType = DbType.Int32
                colvarFK_Setor.MaxLength = 0
                colvarFK_Setor.AutoIncrement = False
                colvarFK_Setor.IsNullable = True
                colvarFK_Setor.IsPrimaryKey = False
                colvarFK_Setor.IsForeignKey = False
                colvarFK_Setor.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_Setor)

                ' Non-Unicode string of at most 50 characters.
                Dim colvarAbreviaturaSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAbreviaturaSetor.ColumnName = "AbreviaturaSetor"
                colvarAbreviaturaSetor.DataType = DbType.AnsiString
                colvarAbreviaturaSetor.MaxLength = 50
                colvarAbreviaturaSetor.AutoIncrement = False
                colvarAbreviaturaSetor.IsNullable = True
                colvarAbreviaturaSetor.IsPrimaryKey = False
                colvarAbreviaturaSetor.IsForeignKey = False
                colvarAbreviaturaSetor.IsReadOnly = False

                schemaTable.Columns.Add(colvarAbreviaturaSetor)

                ' Nullable floating-point amount; a null in the database reads back through the
                ' property as 0.0.
                Dim colvarValorDoSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarValorDoSetor.ColumnName = "ValorDoSetor"
                colvarValorDoSetor.DataType = DbType.Double
                colvarValorDoSetor.MaxLength = 0
                colvarValorDoSetor.AutoIncrement = False
                colvarValorDoSetor.IsNullable = True
                colvarValorDoSetor.IsPrimaryKey = False
                colvarValorDoSetor.IsForeignKey = False
                colvarValorDoSetor.IsReadOnly = False

                schemaTable.Columns.Add(colvarValorDoSetor)

                ' The six audit columns that follow are all nullable: three DateTime columns and
                ' three AnsiString columns of up to 250 characters each.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedBy)

                ' Once BaseSchema is set, the Schema getter stops rebuilding and returns this
                ' table.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_RubricaOrcamentalSetor", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Goes through Schema, so calling it first builds and registers the table if that has not
        ''' happened yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region " Properties "

        <XmlAttribute("PK_RubricaOrcamentalSetor")> _
        Public Property PK_RubricaOrcamentalSetor As Integer
            Get
                ' Not nullable in the schema, so it is read as a plain Integer with no HasValue
                ' companion.
                Return GetColumnValue(Of Integer)(Columns.PK_RubricaOrcamentalSetor)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_RubricaOrcamentalSetor, value)
            End Set
        End Property

        <XmlAttribute("FK_RubricaOrcamental")> _
        Public Property FK_RubricaOrcamental As Integer
            Get
                ' A database null reads as 0, the same as a stored 0; use
                ' FK_RubricaOrcamentalHasValue to tell the two apart. For example, a row with a
                ' null FK_RubricaOrcamental returns 0 here and False there.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RubricaOrcamental)
                If (Not result.HasValue) Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_RubricaOrcamental, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_RubricaOrcamentalHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RubricaOrcamental).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False always writes null. True writes 0 only when the column is currently null;
                ' if it already holds a value, for example 7, setting True leaves the 7 in place.
                Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RubricaOrcamental)
                If value = False Then
                    SetColumnValue(Columns.FK_RubricaOrcamental, Nothing)
                ElseIf value And Not (oldValue.HasValue) Then
                    SetColumnValue(Columns.FK_RubricaOrcamental, CType(0, Integer))
                End If
            End Set
        End Property

        <XmlAttribute("FK_Setor")> _
        Public Property FK_Setor As Integer
            Get
                ' Same null-to-0 mapping as FK_RubricaOrcamental; check FK_SetorHasValue to detect
                ' a stored null.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Setor)
                If (Not result.HasValue) Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Setor, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_SetorHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Setor).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column to null; True fills a null with 0 and otherwise leaves
                ' the existing value unchanged.
                Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Setor)
                If value = False Then
                    SetColumnValue(Columns.FK_Setor, Nothing)
                ElseIf value And Not (oldValue.HasValue) Then
                    SetColumnValue(Columns.FK_Setor, CType(0, Integer))
                End If
            End Set
        End Property

        <XmlAttribute("AbreviaturaSetor")> _
        Public Property AbreviaturaSetor As String
            Get
                ' Strings pass null straight through, so no HasValue companion is needed.
                Return GetColumnValue(Of String)(Columns.AbreviaturaSetor)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.AbreviaturaSetor, value)
            End Set
        End Property

        <XmlAttribute("ValorDoSetor")> _
        Public Property ValorDoSetor As Double
            Get
                ' Null reads as 0.0, which cannot be told apart from a stored zero amount without
                ' ValorDoSetorHasValue.
                Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDoSetor)
                If (Not result.HasValue) Then
                    Return 0.0#
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorDoSetor, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorDoSetorHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.ValorDoSetor).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes null; True replaces a null with zero and keeps an existing amount.
                Dim oldValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDoSetor)
                If value = False Then
                    SetColumnValue(Columns.ValorDoSetor, Nothing)
                ElseIf value And Not (oldValue.HasValue) Then
                    SetColumnValue(Columns.ValorDoSetor, CType(0, Integer))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                ' Null reads as 1 January 1900. Writing that same date stores a real value, so
                ' CreatedOnHasValue becomes True even though the getter shows the same result as
                ' for null.
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If (Not result.HasValue) Then
                    Return CType(New DateTime(1900, 1, 1), DateTime)
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' True on a null column stores 1 January 1900, the same date the getter already
                ' returns for null; False clears the column to null.
                Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not (oldValue.HasValue) Then
                    SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                ' Same 1900-01-01 fallback for null as CreatedOn; use ModifiedOnHasValue to tell a
                ' real value from null.
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If (Not result.HasValue) Then
                    Return CType(New DateTime(1900, 1, 1), DateTime)
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column; True on a null column stores 1900-01-01 and otherwise
                ' keeps the current date.
                Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not (oldValue.HasValue) Then
                    SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn As DateTime
            Get
                ' Same 1900-01-01 fallback for null as the other date columns; use
                ' DeletedOnHasValue to detect null.
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If (Not result.HasValue) Then
                    Return CType(New DateTime(1900, 1, 1), DateTime)
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes null; True on a null column writes 1900-01-01 and otherwise leaves
                ' the stored date alone.
                Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not (oldValue.HasValue) Then
                    SetColumnValue(Columns.DeletedOn, CType(New DateTime(1900, 1, 1), DateTime))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region " Methods "


        ''' <summary>
        ''' The parameterless constructor marks the object as new, so Save inserts a row and the
        ''' identity key comes from the database. The Integer, Double and DateTime parameters are
        ''' value types, so those columns always receive a value from this method and never null;
        ''' only the string columns can be saved as null, by passing Nothing.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_RubricaOrcamental As Integer, ByVal varFK_Setor As Integer, ByVal varAbreviaturaSetor As String, ByVal varValorDoSetor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_RubricaOrcamentalSetor()
            item.FK_RubricaOrcamental = varFK_RubricaOrcamental
            item.FK_Setor = varFK_Setor
            item.AbreviaturaSetor = varAbreviaturaSetor
            item.ValorDoSetor = varValorDoSetor
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Inside a web request, the request user's name is passed to Save; outside one, for
            ' example in a service or console host, the thread's current principal is used.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub


        ''' <summary>
        ''' Builds a fresh object instead of loading the row, so every column is overwritten with
        ''' the arguments, including the audit columns. No column is read from the database first.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_RubricaOrcamentalSetor As Integer, ByVal varFK_RubricaOrcamental As Integer, ByVal varFK_Setor As Integer, ByVal varAbreviaturaSetor As String, ByVal varValorDoSetor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_RubricaOrcamentalSetor()
            item.PK_RubricaOrcamentalSetor = varPK_RubricaOrcamentalSetor
            item.FK_RubricaOrcamental = varFK_RubricaOrcamental
            item.FK_Setor = varFK_Setor
            item.AbreviaturaSetor = varAbreviaturaSetor
            item.ValorDoSetor = varValorDoSetor
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Without this the object would still be marked new from the constructor, and Save
            ' would insert a new row instead of updating the row with the given key.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region " Shared Query Accessor "
        ''' <summary>
        ''' Each of these accessors reads by position, so it relies on the add order in
        ''' GetTableSchema: index 0 is PK_RubricaOrcamentalSetor and index 10 is DeletedBy.
        ''' Inserting or reordering a column there shifts every index after it.
        ''' </summary>
        Public Shared ReadOnly Property PK_RubricaOrcamentalSetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_RubricaOrcamentalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_SetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property AbreviaturaSetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ValorDoSetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' These names must match the ColumnName strings set in GetTableSchema exactly, because
        ''' every property passes them to GetColumnValue and SetColumnValue.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared PK_RubricaOrcamentalSetor As String = "PK_RubricaOrcamentalSetor"
            Public Shared FK_RubricaOrcamental As String = "FK_RubricaOrcamental"
            Public Shared FK_Setor As String = "FK_Setor"
            Public Shared AbreviaturaSetor As String = "AbreviaturaSetor"
            Public Shared ValorDoSetor As String = "ValorDoSetor"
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
