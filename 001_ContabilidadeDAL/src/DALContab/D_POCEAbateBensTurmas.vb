Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEAbateBensTurmas table.
''' </summary>
<Serializable()> _
Public Class D_POCEAbateBensTurmas
    Inherits ActiveRecord(Of D_POCEAbateBensTurmas)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' The schema must exist before defaults are applied. MarkNew comes last so that Save inserts
    ''' the record.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        ' Runs SetDefaults through the private wrapper, the same step that the key and
        ' column-value constructors take.
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the parameterless
    ''' constructor, which always calls SetDefaults.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' Runs before ForceDefaults for the same reason that the parameterless constructor runs it
        ' before SetDefaults.
        SetSQLProps()
        ' ForceDefaults is used here in place of the SetDefaults call that InitSetDefaults makes
        ' in the other constructors.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' Both constructors for new records end in MarkNew, so the first Save of either kind of
        ' instance inserts rather than updates.
        MarkNew()
    End Sub
    ''' <summary>
    ''' Private wrapper shared by three of the four constructors. The Boolean constructor skips it
    ''' and chooses its own default handling.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Loads by primary key and does not call MarkNew, unlike the constructors for new records.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' The order is schema, then defaults, then the load, so values read from the row replace
        ' the defaults.
        SetSQLProps()
        InitSetDefaults()
        ' keyID is matched against PK_POCEAbateBensTurmas, the only column marked IsPrimaryKey.
        LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' columnName should be one of the names in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Follows the same schema-then-defaults order as the key constructor. Only the lookup
        ' differs: columnValue is matched against the named column instead of the key.
        LoadByParam(columnName, columnValue)
    End Sub
    ''' <summary>
    ''' Shared, so the Schema property can call it without an instance, and every constructor calls
    ''' it first. Repeated calls cost only the IsSchemaInitialized check in GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Returns the single table description shared by all instances and by the shared column
    ''' accessors below.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Shared members such as CreateQuery and the column properties can reach here before
            ' any instance exists, so the schema is built on first use.
            If BaseSchema Is Nothing Then
                ' SetSQLProps leads to GetTableSchema, which assigns BaseSchema when it builds the
                ' table, so the value returned next is filled in.
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
    ''' <summary>
    ''' Declares thirteen columns in a fixed order, and the Column accessors below index into
    ''' exactly that order.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Builds and registers the schema only while it is not yet initialized. Every constructor
        ' and the Schema property route here, so later calls do nothing.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEAbateBensTurmas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection must exist before any of the Add calls below.
            schema.Columns = New TableSchema.TableColumnCollection
            ' Places the table in the dbo schema of the database.
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKPOCEAbateBensTurmas As New TableSchema.TableColumn(schema)
            ' Must equal Columns.PK_POCEAbateBensTurmas, because the typed properties pass that
            ' string to GetColumnValue and SetColumnValue.
            colvarPKPOCEAbateBensTurmas.ColumnName = "PK_POCEAbateBensTurmas"
            ' Int32 matches the Integer type of the PK_POCEAbateBensTurmas property.
            colvarPKPOCEAbateBensTurmas.DataType = DbType.Int32
            ' Every Int32 and DateTime column here has length zero. Only the AnsiString columns
            ' carry a MaxLength.
            colvarPKPOCEAbateBensTurmas.MaxLength = 0
            ' The database assigns the key, so Insert never sets PK_POCEAbateBensTurmas.
            colvarPKPOCEAbateBensTurmas.AutoIncrement = True
            ' The key is the only column declared not nullable. That is why its property reads an
            ' Integer directly, while the others go through Nullable(Of Integer) first.
            colvarPKPOCEAbateBensTurmas.IsNullable = False
            colvarPKPOCEAbateBensTurmas.IsPrimaryKey = True
            ' No column in this schema is flagged as a foreign key, the FK_ ones included, so
            ' nothing declared here ties this table to another.
            colvarPKPOCEAbateBensTurmas.IsForeignKey = False
            colvarPKPOCEAbateBensTurmas.IsReadOnly = False
            ' This is the first Add, so the column sits at index 0, which
            ' PK_POCEAbateBensTurmasColumn reads.
            schema.Columns.Add(colvarPKPOCEAbateBensTurmas)

            ' Index 1. The column is declared nullable, so its property maps NULL to 0 and has a
            ' FK_POCEAbateBensHasValue companion.
            Dim colvarFKPOCEAbateBens As New TableSchema.TableColumn(schema)
            colvarFKPOCEAbateBens.ColumnName = "FK_POCEAbateBens"
            colvarFKPOCEAbateBens.DataType = DbType.Int32
            colvarFKPOCEAbateBens.MaxLength = 0
            colvarFKPOCEAbateBens.AutoIncrement = False
            colvarFKPOCEAbateBens.IsNullable = True
            colvarFKPOCEAbateBens.IsPrimaryKey = False
            colvarFKPOCEAbateBens.IsForeignKey = False
            colvarFKPOCEAbateBens.IsReadOnly = False
            schema.Columns.Add(colvarFKPOCEAbateBens)

            ' Index 2, with the same nullable Int32 layout as FK_POCEAbateBens.
            Dim colvarFKPOCEAbateBensValores As New TableSchema.TableColumn(schema)
            colvarFKPOCEAbateBensValores.ColumnName = "FK_POCEAbateBensValores"
            colvarFKPOCEAbateBensValores.DataType = DbType.Int32
            colvarFKPOCEAbateBensValores.MaxLength = 0
            colvarFKPOCEAbateBensValores.AutoIncrement = False
            colvarFKPOCEAbateBensValores.IsNullable = True
            colvarFKPOCEAbateBensValores.IsPrimaryKey = False
            colvarFKPOCEAbateBensValores.IsForeignKey = False
            colvarFKPOCEAbateBensValores.IsReadOnly = False
            schema.Columns.Add(colvarFKPOCEAbateBensValores)

            ' Index 3. IdTurma, IdEscola and IdAnoEscolar share the nullable Int32 layout of the
            ' two FK_ columns.
            Dim colvarIdTurma As New TableSchema.TableColumn(schema)
            colvarIdTurma.ColumnName = "IdTurma"
            colvarIdTurma.DataType = DbType.Int32
            colvarIdTurma.MaxLength = 0
            colvarIdTurma.AutoIncrement = False
            colvarIdTurma.IsNullable = True
            colvarIdTurma.IsPrimaryKey = False
            colvarIdTurma.IsForeignKey = False
            colvarIdTurma.IsReadOnly = False
            schema.Columns.Add(colvarIdTurma)

            ' Index 4.
            Dim colvarIdEscola As New TableSchema.TableColumn(schema)
            colvarIdEscola.ColumnName = "IdEscola"
            colvarIdEscola.DataType = DbType.Int32
            colvarIdEscola.MaxLength = 0
            colvarIdEscola.AutoIncrement = False
            colvarIdEscola.IsNullable = True
            colvarIdEscola.IsPrimaryKey = False
            colvarIdEscola.IsForeignKey = False
            colvarIdEscola.IsReadOnly = False
            schema.Columns.Add(colvarIdEscola)

            ' Index 5. Turma and the three ...By columns are the only text columns, and their
            ' properties apply no NULL fallback.
            Dim colvarTurma As New TableSchema.TableColumn(schema)
            colvarTurma.ColumnName = "Turma"
            ' Non-Unicode text of up to 255 characters. CreatedBy, ModifiedBy and DeletedBy allow
            ' 250.
            colvarTurma.DataType = DbType.AnsiString
            colvarTurma.MaxLength = 255
            colvarTurma.AutoIncrement = False
            colvarTurma.IsNullable = True
            colvarTurma.IsPrimaryKey = False
            colvarTurma.IsForeignKey = False
            colvarTurma.IsReadOnly = False
            schema.Columns.Add(colvarTurma)

            ' Index 6. It comes after Turma, so IdAnoEscolarColumn reads position 6 even though it
            ' is an Int32 like indexes 3 and 4.
            Dim colvarIdAnoEscolar As New TableSchema.TableColumn(schema)
            colvarIdAnoEscolar.ColumnName = "IdAnoEscolar"
            colvarIdAnoEscolar.DataType = DbType.Int32
            colvarIdAnoEscolar.MaxLength = 0
            colvarIdAnoEscolar.AutoIncrement = False
            colvarIdAnoEscolar.IsNullable = True
            colvarIdAnoEscolar.IsPrimaryKey = False
            colvarIdAnoEscolar.IsForeignKey = False
            colvarIdAnoEscolar.IsReadOnly = False
            schema.Columns.Add(colvarIdAnoEscolar)

            ' Index 7. Each of the three DateTime columns is nullable, which is why each of their
            ' properties falls back to 1900-01-01.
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

            ' Index 8. CreatedBy, ModifiedBy and DeletedBy are plain strings, so their properties
            ' have no HasValue companion.
            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            ' Index 9, the second of the three DateTime columns.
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

            ' Index 10.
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

            ' Index 11, the last of the DateTime columns.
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

            ' Index 12 and the last column. DeletedByColumn reads this position.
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

            ' From here on the Schema property returns this table instead of building it again.
            BaseSchema = schema
            ' Registration uses the same provider name that the table was built with, so
            ' provider-level lookups of D_POCEAbateBensTurmas find this same schema object.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAbateBensTurmas", schema)
        End If
    End Sub
    ''' <summary>
    ''' Each call returns a new Query over this table's schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Reading Schema builds the table on first use, so a query can be made before any record
        ' has been constructed.
        Return New Query(Schema)
    End Function
#End Region
#Region "Props"
    ''' <summary>
    ''' XML attribute names match the column names. The HasValue properties are ignored, so
    ''' serialized output carries 0 or 1900-01-01 for NULL columns.
    ''' </summary>
    <XmlAttribute("PK_POCEAbateBensTurmas")> _
    Public Property PK_POCEAbateBensTurmas() As Integer
        Get
            ' Read as a plain Integer because the key column is declared not nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_POCEAbateBensTurmas)
        End Get
        Set(ByVal value As Integer)
            ' Update sets this so that Save targets the row with this key. Insert leaves it alone
            ' because the database assigns it.
            SetColumnValue(Columns.PK_POCEAbateBensTurmas, value)
        End Set
    End Property

    <XmlAttribute("FK_POCEAbateBens")> _
    Public Property FK_POCEAbateBens() As Integer
        Get
            ' Read as Nullable(Of Integer) first because the column may hold NULL.
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAbateBens)
            ' A NULL column reads as 0, so a stored 0 and NULL look the same here. Check
            ' FK_POCEAbateBensHasValue when the difference matters.
            Return (If((tmpValue Is Nothing),0,tmpValue))
        End Get
        Set(ByVal value As Integer)
            ' Always stores a number. To write NULL, set FK_POCEAbateBensHasValue to False
            ' instead.
            SetColumnValue(Columns.FK_POCEAbateBens, value)
        End Set
    End Property
    ''' <summary>
    ''' Kept out of XML, so a round trip through serialization cannot carry the NULL state.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_POCEAbateBensHasValue() As Boolean
        Get
            ' True only when the column is not NULL. A stored 0 counts as a value.
            Return (Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAbateBens) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores NULL. Setting True stores 0 only when the column is NULL and
            ' leaves an existing value untouched.
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAbateBens)
            ' The False case is tested first. By the ElseIf, value is therefore already True, and
            ' only the NULL check decides.
            If Not value Then
                SetColumnValue(Columns.FK_POCEAbateBens, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
                ' Example: the column is NULL and HasValue is set to True. The column becomes 0,
                ' FK_POCEAbateBens still reads 0, and FK_POCEAbateBensHasValue now reads True.
                SetColumnValue(Columns.FK_POCEAbateBens, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_POCEAbateBensValores")> _
    Public Property FK_POCEAbateBensValores() As Integer
        Get
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAbateBensValores)
            ' Same NULL-to-0 fallback as FK_POCEAbateBens. A row with this column NULL and a row
            ' holding 0 both return 0.
            Return (If((tmpValue Is Nothing),0,tmpValue))
        End Get
        Set(ByVal value As Integer)
            ' Writes the number as given, so 0 is stored as 0, not NULL.
            SetColumnValue(Columns.FK_POCEAbateBensValores, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_POCEAbateBensValoresHasValue() As Boolean
        Get
            ' Checks the raw nullable value, not the getter's result. It stays False for NULL even
            ' though FK_POCEAbateBensValores reports 0.
            Return (Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAbateBensValores) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAbateBensValores)
            If Not value Then
                SetColumnValue(Columns.FK_POCEAbateBensValores, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
                ' Example: with the column holding 7, setting the flag to True skips this line,
                ' and the getter still returns 7.
                SetColumnValue(Columns.FK_POCEAbateBensValores, 0)
            End If
        End Set
    End Property

    <XmlAttribute("IdTurma")> _
    Public Property IdTurma() As Integer
        Get
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma)
            ' NULL maps to 0 here too. Use IdTurmaHasValue to tell the two apart.
            Return (If((tmpValue Is Nothing),0,tmpValue))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdTurma, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdTurmaHasValue() As Boolean
        Get
            Return (Not (GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma)
            If Not value Then
                ' Passing Nothing through SetColumnValue is what returns the column to NULL, which
                ' the typed IdTurma setter cannot do.
                SetColumnValue(Columns.IdTurma, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
                SetColumnValue(Columns.IdTurma, 0)
            End If
        End Set
    End Property

    <XmlAttribute("IdEscola")> _
    Public Property IdEscola() As Integer
        Get
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            ' Same fallback: a NULL IdEscola reads as 0.
            Return (If((tmpValue Is Nothing),0,tmpValue))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdEscolaHasValue() As Boolean
        Get
            Return (Not (GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If Not value Then
                SetColumnValue(Columns.IdEscola, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Turma")> _
    Public Property Turma() As String
        Get
            ' No fallback here. Unlike the Integer and DateTime properties, the value comes
            ' straight from GetColumnValue(Of String).
            Return GetColumnValue(Of String)(Columns.Turma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Turma, value)
        End Set
    End Property

    <XmlAttribute("IdAnoEscolar")> _
    Public Property IdAnoEscolar() As Integer
        Get
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar)
            Return (If((tmpValue Is Nothing),0,tmpValue))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdAnoEscolar, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdAnoEscolarHasValue() As Boolean
        Get
            Return (Not (GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar)
            If Not value Then
                SetColumnValue(Columns.IdAnoEscolar, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
                ' For a NULL column this stores 0, the same number the IdAnoEscolar getter already
                ' returned.
                SetColumnValue(Columns.IdAnoEscolar, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' A NULL date reads as 1 January 1900. Use CreatedOnHasValue to tell it apart from a
            ' real date on that day.
            Return (If((tmpValue Is Nothing),New DateTime(1900, 1, 1),tmpValue))
        End Get
        Set(ByVal value As DateTime)
            ' Stores the exact DateTime given. Storing 1900-01-01 here makes CreatedOnHasValue
            ' True, even though reads match the NULL fallback.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' Compares the raw value with Nothing, so a stored 1900-01-01 still counts as a value.
            Return (Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
                ' Turning the flag on stores the same 1900-01-01 fallback that the getter returns
                ' for NULL. Reads look unchanged, but the column stops being NULL.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Returned without any fallback, like Turma.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' A NULL ModifiedOn reads as 1900-01-01, the same fallback as CreatedOn.
            Return (If((tmpValue Is Nothing),New DateTime(1900, 1, 1),tmpValue))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return (Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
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
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            ' With DeletedOn NULL this still returns 1900-01-01, so code testing for a deletion
            ' date should use DeletedOnHasValue.
            Return (If((tmpValue Is Nothing),New DateTime(1900, 1, 1),tmpValue))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return (Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing))
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And (tmpValue Is Nothing) Then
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
    'no foreign key tables defined (0)
    
    
#Region "Shared Methods"

    ''' <summary>
    ''' The Integer and DateTime parameters are not nullable, so every column gets a value. A caller
    ''' passing 0 stores 0 rather than NULL, and DeletedOn always receives a date. The key is left
    ''' to the database.
    ''' </summary>
    Public Shared Sub Insert(varFK_POCEAbateBens As Integer, varFK_POCEAbateBensValores As Integer, varIdTurma As Integer, varIdEscola As Integer, varTurma As String, varIdAnoEscolar As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' The parameterless constructor applies defaults and calls MarkNew, so the Save below
        ' inserts a new row.
        Dim item As New D_POCEAbateBensTurmas()

        ' Each assignment goes through a typed setter that never writes NULL, so every nullable
        ' Integer and DateTime column ends up with a value.
        item.FK_POCEAbateBens = varFK_POCEAbateBens
        item.FK_POCEAbateBensValores = varFK_POCEAbateBensValores
        item.IdTurma = varIdTurma
        item.IdEscola = varIdEscola
        ' Strings pass through as given, so Turma and the ...By columns are the only ones a caller
        ' can leave as Nothing.
        item.Turma = varTurma
        item.IdAnoEscolar = varIdAnoEscolar
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Save records the acting user name. Inside an ASP.NET request that is the request user;
        ' otherwise it is the current thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            ' Only this branch touches System.Web. Outside a request HttpContext.Current is
            ' Nothing, and the thread principal's name is used instead.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' The key must belong to an existing row. All other parameters replace the stored values, and
    ''' none of them can be NULL.
    ''' </summary>
    Public Shared Sub Update(varPK_POCEAbateBensTurmas As Integer, varFK_POCEAbateBens As Integer, varFK_POCEAbateBensValores As Integer, varIdTurma As Integer, varIdEscola As Integer, varTurma As String, varIdAnoEscolar As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' Built with the parameterless constructor, which marks it new. The IsNew line below
        ' reverses that before Save.
        Dim item As New D_POCEAbateBensTurmas()

        ' The key selects the row that Save writes to.
        item.PK_POCEAbateBensTurmas = varPK_POCEAbateBensTurmas
        item.FK_POCEAbateBens = varFK_POCEAbateBens
        item.FK_POCEAbateBensValores = varFK_POCEAbateBensValores
        item.IdTurma = varIdTurma
        item.IdEscola = varIdEscola
        item.Turma = varTurma
        item.IdAnoEscolar = varIdAnoEscolar
        ' CreatedOn and CreatedBy are required here as well, so callers must pass the original
        ' creation values to keep them.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Marks the unloaded item as an existing row, so Save writes an update to the row with
        ' this key instead of inserting one. Nothing is read back first, so every column is
        ' overwritten with the passed values, CreatedOn and CreatedBy included.
        item.IsNew = False

        ' Chooses the user name the same way Insert does.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' These indexes follow the order in which GetTableSchema adds the columns. Inserting or
    ''' reordering a column there shifts every index after it, so all of these must change with it.
    ''' </summary>
    Public Shared ReadOnly Property PK_POCEAbateBensTurmasColumn() As TableSchema.TableColumn
        Get
            ' Goes through the Schema property, so these accessors build the schema on demand and
            ' work without an instance.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_POCEAbateBensColumn() As TableSchema.TableColumn
        Get
            ' Index 1 is FK_POCEAbateBens, the second Add in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_POCEAbateBensValoresColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property IdTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property TurmaColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is Turma, which sits between IdEscola and IdAnoEscolar in the Add order.
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property IdAnoEscolarColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 12 is DeletedBy, the last column added.
            Return Schema.Columns(12)
        End Get
    End Property
    
#End Region
    
    ''' <summary>
    ''' These strings must equal the ColumnName values set in GetTableSchema, because every typed
    ''' property reads and writes through them.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one instance member, and the
        ''' shared column names alone would not satisfy that.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are Public Shared fields, not constants, so their values can be reassigned at run
        ''' time. Each must keep matching its ColumnName in GetTableSchema.
        ''' </summary>
        Public Shared PK_POCEAbateBensTurmas As String = "PK_POCEAbateBensTurmas"
        Public Shared FK_POCEAbateBens As String = "FK_POCEAbateBens"
        Public Shared FK_POCEAbateBensValores As String = "FK_POCEAbateBensValores"
        Public Shared IdTurma As String = "IdTurma"
        Public Shared IdEscola As String = "IdEscola"
        ''' <summary>
        ''' Turma is both a column name and a property name, and the property reads and writes
        ''' through this string.
        ''' </summary>
        Public Shared Turma As String = "Turma"
        Public Shared IdAnoEscolar As String = "IdAnoEscolar"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        ''' <summary>
        ''' The thirteenth name, matching the thirteen columns added to the schema.
        ''' </summary>
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure
    
End Class
End Namespace
