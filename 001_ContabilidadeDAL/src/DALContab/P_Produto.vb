' Stands in for the generated SubSonic record of table dbo.P_Produto, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.P_Produto, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class P_Produto
    Inherits SubSonic.ActiveRecord(Of P_Produto)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Builds the shared schema first, because SetDefaults and every column read or write look
    ''' columns up in it. It then applies the defaults and flags the record as new, so it starts as
    ''' a row not yet in the table.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' This constructor never calls InitSetDefaults. With useDatabaseDefaults True the defaults
    ''' come from ForceDefaults instead; with False no defaults are applied at all before the record
    ''' is flagged new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Lets three constructors share one SetDefaults call; the useDatabaseDefaults constructor does
    ''' not go through it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row whose PK_Produto, the only column declared IsPrimaryKey, equals keyID.
    ''' Defaults are set first and the load runs after them, and unlike the two fresh-row
    ''' constructors this one does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any single column. columnName should be one of the strings in the Columns
    ''' structure; for example, New P_Produto(Columns.Codigo, "X1") matches on the Codigo column.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Used by every constructor and by the Schema accessor; the run-once guard and all of the work
    ''' are in GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Builds the table description on first access, so Shared code such as the ...Column accessors
    ''' can use it before any instance exists. BaseSchema is one value shared by all P_Produto
    ''' instances.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' A Nothing here only means the description has not been built yet; after the first
            ' build the same table object is returned each time.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table once. The ...Column properties below read Schema.Columns by
    ''' position, so the order of the Columns.Add calls must match them.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The IsSchemaInitialized guard means the sixteen columns are described, and registered
        ' with the provider, once rather than on every constructor call.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("P_Produto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts from an empty collection, so the Add calls below define the column indexes 0
            ' to 15 in the order they run.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Combined with the table name, this addresses the table as dbo.P_Produto.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_Produto As New TableSchema.TableColumn(schemaTable)
            ' Index 0. This is the only column that is both non-nullable and the primary key, and
            ' it is the column LoadByKey matches against.
            colvarPK_Produto.ColumnName = "PK_Produto"
            colvarPK_Produto.DataType = DbType.Int32
            colvarPK_Produto.MaxLength = 0
            ' AutoIncrement means the database generates this value when a row is inserted, so a
            ' new record does not need PK_Produto set beforehand.
            colvarPK_Produto.AutoIncrement = True
            colvarPK_Produto.IsNullable = False
            colvarPK_Produto.IsPrimaryKey = True
            colvarPK_Produto.IsForeignKey = False
            colvarPK_Produto.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_Produto)

            ' Index 1, a nullable text column.
            Dim colvarNome As New TableSchema.TableColumn(schemaTable)
            colvarNome.ColumnName = "Nome"
            ' AnsiString is a non-Unicode string type; with MaxLength 255, longer names do not fit
            ' the column.
            colvarNome.DataType = DbType.AnsiString
            colvarNome.MaxLength = 255
            colvarNome.AutoIncrement = False
            colvarNome.IsNullable = True
            colvarNome.IsPrimaryKey = False
            colvarNome.IsForeignKey = False
            colvarNome.IsReadOnly = False
            schemaTable.Columns.Add(colvarNome)

            ' Index 2. Although named like a key, this column is declared with IsForeignKey False,
            ' so this schema describes no relation for it. It is a nullable Int32, which is why
            ' its property comes with a HasValue companion.
            Dim colvarFK_IVA As New TableSchema.TableColumn(schemaTable)
            colvarFK_IVA.ColumnName = "FK_IVA"
            colvarFK_IVA.DataType = DbType.Int32
            colvarFK_IVA.MaxLength = 0
            colvarFK_IVA.AutoIncrement = False
            colvarFK_IVA.IsNullable = True
            colvarFK_IVA.IsPrimaryKey = False
            colvarFK_IVA.IsForeignKey = False
            colvarFK_IVA.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_IVA)

            ' Index 3, with the same nullable Int32 shape as FK_IVA and likewise not flagged as a
            ' foreign key.
            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            ' Index 4, the first of three nullable Double price columns; each one gets a HasValue
            ' companion property.
            Dim colvarPrecoCompraSemIva As New TableSchema.TableColumn(schemaTable)
            colvarPrecoCompraSemIva.ColumnName = "PrecoCompraSemIva"
            colvarPrecoCompraSemIva.DataType = DbType.Double
            colvarPrecoCompraSemIva.MaxLength = 0
            colvarPrecoCompraSemIva.AutoIncrement = False
            colvarPrecoCompraSemIva.IsNullable = True
            colvarPrecoCompraSemIva.IsPrimaryKey = False
            colvarPrecoCompraSemIva.IsForeignKey = False
            colvarPrecoCompraSemIva.IsReadOnly = False
            schemaTable.Columns.Add(colvarPrecoCompraSemIva)

            ' Index 5; the schema holds it as its own stored column, and nothing in this class
            ' derives it from the other two prices.
            Dim colvarPrecoVendaComIva As New TableSchema.TableColumn(schemaTable)
            colvarPrecoVendaComIva.ColumnName = "PrecoVendaComIva"
            colvarPrecoVendaComIva.DataType = DbType.Double
            colvarPrecoVendaComIva.MaxLength = 0
            colvarPrecoVendaComIva.AutoIncrement = False
            colvarPrecoVendaComIva.IsNullable = True
            colvarPrecoVendaComIva.IsPrimaryKey = False
            colvarPrecoVendaComIva.IsForeignKey = False
            colvarPrecoVendaComIva.IsReadOnly = False
            schemaTable.Columns.Add(colvarPrecoVendaComIva)

            ' Index 6, the third nullable Double price column.
            Dim colvarPrecoVendaSemIva As New TableSchema.TableColumn(schemaTable)
            colvarPrecoVendaSemIva.ColumnName = "PrecoVendaSemIva"
            colvarPrecoVendaSemIva.DataType = DbType.Double
            colvarPrecoVendaSemIva.MaxLength = 0
            colvarPrecoVendaSemIva.AutoIncrement = False
            colvarPrecoVendaSemIva.IsNullable = True
            colvarPrecoVendaSemIva.IsPrimaryKey = False
            colvarPrecoVendaSemIva.IsForeignKey = False
            colvarPrecoVendaSemIva.IsReadOnly = False
            schemaTable.Columns.Add(colvarPrecoVendaSemIva)

            ' Indices 7 to 10 are the audit pair for creation and modification. Each ...On column
            ' is a nullable DateTime and each ...By column a 50-character AnsiString; nothing in
            ' this class fills them automatically.
            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            ' Index 8. It has no HasValue companion, because string properties pass Nothing
            ' through directly.
            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' Index 11, a nullable Boolean. The table can therefore hold three states (True,
            ' False, NULL), but the Ativo property can only return two of them.
            Dim colvarAtivo As New TableSchema.TableColumn(schemaTable)
            colvarAtivo.ColumnName = "Ativo"
            colvarAtivo.DataType = DbType.Boolean
            colvarAtivo.MaxLength = 0
            colvarAtivo.AutoIncrement = False
            colvarAtivo.IsNullable = True
            colvarAtivo.IsPrimaryKey = False
            colvarAtivo.IsForeignKey = False
            colvarAtivo.IsReadOnly = False
            schemaTable.Columns.Add(colvarAtivo)

            ' Indices 12 to 15 are code strings, all AnsiString and nullable.
            Dim colvarCodigoInternoInovar As New TableSchema.TableColumn(schemaTable)
            colvarCodigoInternoInovar.ColumnName = "CodigoInternoInovar"
            colvarCodigoInternoInovar.DataType = DbType.AnsiString
            colvarCodigoInternoInovar.MaxLength = 50
            colvarCodigoInternoInovar.AutoIncrement = False
            colvarCodigoInternoInovar.IsNullable = True
            colvarCodigoInternoInovar.IsPrimaryKey = False
            colvarCodigoInternoInovar.IsForeignKey = False
            colvarCodigoInternoInovar.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoInternoInovar)

            Dim colvarCodigoCPV As New TableSchema.TableColumn(schemaTable)
            colvarCodigoCPV.ColumnName = "CodigoCPV"
            colvarCodigoCPV.DataType = DbType.AnsiString
            ' CodigoCPV is capped at 20 characters; the other three code columns allow 50.
            colvarCodigoCPV.MaxLength = 20
            colvarCodigoCPV.AutoIncrement = False
            colvarCodigoCPV.IsNullable = True
            colvarCodigoCPV.IsPrimaryKey = False
            colvarCodigoCPV.IsForeignKey = False
            colvarCodigoCPV.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoCPV)

            Dim colvarCodigo As New TableSchema.TableColumn(schemaTable)
            colvarCodigo.ColumnName = "Codigo"
            colvarCodigo.DataType = DbType.AnsiString
            colvarCodigo.MaxLength = 50
            colvarCodigo.AutoIncrement = False
            colvarCodigo.IsNullable = True
            colvarCodigo.IsPrimaryKey = False
            colvarCodigo.IsForeignKey = False
            colvarCodigo.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigo)

            Dim colvarCodigoInternoEscola As New TableSchema.TableColumn(schemaTable)
            colvarCodigoInternoEscola.ColumnName = "CodigoInternoEscola"
            colvarCodigoInternoEscola.DataType = DbType.AnsiString
            colvarCodigoInternoEscola.MaxLength = 50
            colvarCodigoInternoEscola.AutoIncrement = False
            colvarCodigoInternoEscola.IsNullable = True
            colvarCodigoInternoEscola.IsPrimaryKey = False
            colvarCodigoInternoEscola.IsForeignKey = False
            colvarCodigoInternoEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoInternoEscola)

            ' BaseSchema is assigned before the schema is registered, so the Schema accessor
            ' returns the finished table. AddSchema then makes it known to the provider under
            ' "P_Produto" for later queries by table name.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_Produto", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Because the column is non-nullable, this property has no Integer? handling and no HasValue
    ''' companion.
    ''' </summary>
    <XmlAttribute("PK_Produto")> _
    Public Property PK_Produto() As Integer
        Get
            ' Values are stored and looked up by column name, so the string in Columns.PK_Produto
            ' must match the schema's ColumnName.
            Return GetColumnValue(Of Integer)(Columns.PK_Produto)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Produto, value)
        End Set
    End Property

    ''' <summary>
    ''' Like every string column here, Nome has no HasValue companion: the value is passed straight
    ''' through GetColumnValue and SetColumnValue.
    ''' </summary>
    <XmlAttribute("Nome")> _
    Public Property Nome() As String
        Get
            Return GetColumnValue(Of String)(Columns.Nome)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Nome, value)
        End Set
    End Property

    <XmlAttribute("FK_IVA")> _
    Public Property FK_IVA() As Integer
        Get
            ' The column is read as Integer? so that a NULL does not fail the conversion.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_IVA)
            ' Returning Nothing from an Integer property yields 0, so a NULL and a stored 0 both
            ' read as 0; FK_IVAHasValue is the only way to tell them apart.
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores a real value, so assigning FK_IVA, even 0, makes
            ' FK_IVAHasValue True. The only way to write NULL is FK_IVAHasValue = False.
            SetColumnValue(Columns.FK_IVA, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of the serialized XML. Only the FK_IVA attribute is written,
    ''' and a NULL column appears there as 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_IVAHasValue() As Boolean
        Get
            ' The flag is read from the column itself rather than from a separate field, so it can
            ' never disagree with the stored value.
            If Not GetColumnValue(Of Integer?)(Columns.FK_IVA).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL whatever the value was. So FK_IVA = 7 followed by
            ' FK_IVAHasValue = False leaves the column NULL, while the opposite order leaves it at
            ' 7.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_IVA)
            If value = False Then
                SetColumnValue(Columns.FK_IVA, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_IVA, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' This uses the same NULL-reads-as-0 pattern as FK_IVA, so check FK_EscolaHasValue
            ' before treating a 0 as a real reference.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any assignment, including 0, makes FK_EscolaHasValue True.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            ' This flag is True exactly when the stored value is not NULL.
            If Not GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL. True writes 0 only into a NULL column and changes
            ' nothing when a value is already present.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("PrecoCompraSemIva")> _
    Public Property PrecoCompraSemIva() As Double
        Get
            ' A NULL price reads back as 0.0, the same as a genuine zero price. Code that sums or
            ' compares prices should therefore check PrecoCompraSemIvaHasValue first.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.PrecoCompraSemIva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            ' Assigning any Double, including 0.0, marks this price as present.
            SetColumnValue(Columns.PrecoCompraSemIva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PrecoCompraSemIvaHasValue() As Boolean
        Get
            ' Through XML this flag is lost, because of XmlIgnore; only the plain price attribute
            ' survives.
            If Not GetColumnValue(Of Double?)(Columns.PrecoCompraSemIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes NULL. True fills only a NULL price with zero and leaves an existing
            ' value such as 12.5 unchanged.
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.PrecoCompraSemIva)
            If value = False Then
                SetColumnValue(Columns.PrecoCompraSemIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.PrecoCompraSemIva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("PrecoVendaComIva")> _
    Public Property PrecoVendaComIva() As Double
        Get
            ' Same reading rule as the other prices. For example, a row with PrecoVendaComIva NULL
            ' and PrecoVendaSemIva 10 reads as 0 and 10, and only the HasValue flags show that the
            ' first one is missing.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.PrecoVendaComIva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.PrecoVendaComIva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PrecoVendaComIvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.PrecoVendaComIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is captured before the branch, so setting True on an already-set
            ' price is a no-op.
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.PrecoVendaComIva)
            If value = False Then
                SetColumnValue(Columns.PrecoVendaComIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.PrecoVendaComIva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("PrecoVendaSemIva")> _
    Public Property PrecoVendaSemIva() As Double
        Get
            ' A NULL reads as 0.0, and nothing here computes this value from PrecoVendaComIva or
            ' PrecoCompraSemIva; each price is set on its own.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.PrecoVendaSemIva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PrecoVendaSemIvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False always clears this price to NULL; True only supplies zero when it is NULL.
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva)
            If value = False Then
                SetColumnValue(Columns.PrecoVendaSemIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.PrecoVendaSemIva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL creation time reads as the fixed New DateTime(1900, 1, 1) rather than
            ' DateTime.MinValue. As a result, CreatedOn compared as earlier than any later date is
            ' True for a NULL row.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Any assigned DateTime counts as present, including that same fixed value.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL; True keeps an existing timestamp.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' This writes the same fixed DateTime the getter substitutes for NULL, so
                ' CreatedOn reads identically before and after, and only CreatedOnHasValue
                ' changes.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is independent of CreatedOn: setting one never touches the other.
    ''' </summary>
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
            ' A NULL here reads as the same fixed DateTime as CreatedOn uses. Two NULL audit dates
            ' therefore compare as equal.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' This follows the CreatedOn pattern: False writes NULL, and True turns a NULL into
            ' the fixed DateTime while keeping an existing value.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set only by whoever assigns it; no property here fills it when ModifiedOn changes.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("Ativo")> _
    Public Property Ativo() As Boolean
        Get
            ' NULL reads as False, so Ativo = False can mean either a stored False or no value;
            ' AtivoHasValue separates the two.
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.Ativo)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting either True or False stores a value and makes AtivoHasValue True.
            SetColumnValue(Columns.Ativo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AtivoHasValue() As Boolean
        Get
            ' This flag is True exactly when Ativo is stored as True or False.
            If Not GetColumnValue(Of Boolean?)(Columns.Ativo).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' True on a NULL column writes False, so Ativo reads False both before and after. An
            ' existing True or False is kept.
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.Ativo)
            If value = False Then
                SetColumnValue(Columns.Ativo, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Ativo, False)
            End If
        End Set
    End Property

    <XmlAttribute("CodigoInternoInovar")> _
    Public Property CodigoInternoInovar() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoInternoInovar)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoInternoInovar, value)
        End Set
    End Property

    ''' <summary>
    ''' The schema limits this column to 20 characters, and this setter passes the value on without
    ''' checking its length.
    ''' </summary>
    <XmlAttribute("CodigoCPV")> _
    Public Property CodigoCPV() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoCPV)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoCPV, value)
        End Set
    End Property

    ''' <summary>
    ''' A plain string pass-through keyed by Columns.Codigo, which is the same name the column-name
    ''' constructor can load by.
    ''' </summary>
    <XmlAttribute("Codigo")> _
    Public Property Codigo() As String
        Get
            Return GetColumnValue(Of String)(Columns.Codigo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Codigo, value)
        End Set
    End Property

    ''' <summary>
    ''' This is the last column, index 15, and it uses the same pass-through shape as the other code
    ''' strings.
    ''' </summary>
    <XmlAttribute("CodigoInternoEscola")> _
    Public Property CodigoInternoEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoInternoEscola)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoInternoEscola, value)
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' These Shared accessors let queries be built without an instance. Each one goes through
    ''' Schema, so the first call also builds the table description, and index 0 only works because
    ''' PK_Produto is the first Columns.Add.
    ''' </summary>
    Public Shared ReadOnly Property PK_ProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_IVAColumn() As TableSchema.TableColumn
        Get
            ' Index 2 must stay FK_IVA: moving an Add call in GetTableSchema would make this and
            ' later accessors return the wrong column.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property PrecoCompraSemIvaColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is PrecoCompraSemIva because it is the fifth Add, after the key, Nome and
            ' the two Int32 columns.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property PrecoVendaComIvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property PrecoVendaSemIvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 7 is the first of the four audit columns, and CreatedByColumn,
            ' ModifiedOnColumn and ModifiedByColumn follow in Add order.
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

    Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
        Get
            ' Index 11 is Ativo because its Add is the twelfth of sixteen. Inserting a column
            ' earlier in GetTableSchema would shift this index and every later one.
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoInternoInovarColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoCPVColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoInternoEscolaColumn() As TableSchema.TableColumn
        Get
            ' Index 15 is the final column. A column appended after CodigoInternoEscola would take
            ' index 16 and need its own accessor.
            Return Schema.Columns(15)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' These are the column-name keys used by every property getter and setter. Each string must
    ''' equal the ColumnName given in GetTableSchema, since values are stored and looked up by that
    ''' name.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_Produto As String = "PK_Produto"
        Public Shared Nome As String = "Nome"
        Public Shared FK_IVA As String = "FK_IVA"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared PrecoCompraSemIva As String = "PrecoCompraSemIva"
        Public Shared PrecoVendaComIva As String = "PrecoVendaComIva"
        Public Shared PrecoVendaSemIva As String = "PrecoVendaSemIva"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Ativo As String = "Ativo"
        Public Shared CodigoInternoInovar As String = "CodigoInternoInovar"
        Public Shared CodigoCPV As String = "CodigoCPV"
        Public Shared Codigo As String = "Codigo"
        Public Shared CodigoInternoEscola As String = "CodigoInternoEscola"
    End Structure
#End Region

End Class
End Namespace
