' Maps one row of the dbo table M_BalancetePOCValores to a SubSonic ActiveRecord object, with
' typed properties for the key, the FK_BalancetePOC link, the ContaPOC and Descricao text, twelve
' Double amount columns and four audit columns. GetTableSchema builds the column list once and
' registers it with the SubSonicProviderContabilidade provider, and every constructor, query and
' column accessor depends on it running first. The properties read and write through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure. Each nullable
' column except the strings also has a HasValue companion that tells a stored null apart from a
' defaulted value. The shared Insert and Update methods fill a fresh instance from parameters and
' save it under the current user name.
Imports System
Imports System.Data
Imports SubSonic
Imports System.Xml.Serialization
Imports System.Web
Imports TribunalContasModels

Namespace DALContab

'''<summary>
''' This is an ActiveRecord class which wraps the M_BalancetePOCValores table.
'''</summary>
<Serializable()> _
Public Class M_BalancetePOCValores
    Inherits ActiveRecord(Of M_BalancetePOCValores)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an empty record for a later insert: the schema is made ready, column defaults are
    ''' applied in code, and the instance is flagged as new so a Save writes an insert.
    ''' </summary>
    Public Sub New()
        ' Must come first in every constructor, because the defaulting and loading steps that
        ' follow work on the column list that only exists once the schema has been built.
        SetSQLProps()
        InitSetDefaults()
        ' Without this flag a Save on a record that was never loaded would not be handled as an
        ' insert.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Variant of the parameterless constructor that never calls InitSetDefaults; with True it
    ''' calls ForceDefaults instead, and with False the columns keep no defaults at all, yet the
    ''' record is still marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        ' Only this branch applies defaults, so New(False) gives a record whose nullable columns
        ' report HasValue = False until they are set.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so the constructors apply defaults in one shared way; New(useDatabaseDefaults)
    ''' is the only constructor that skips it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key, for example New(42) reads the row whose
    ''' PK_BalancetePOCValor is 42; the instance is not marked new, so a later Save goes through the
    ''' update path.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Defaults are applied before the load, so any column the load fills replaces its default
        ' value.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column, for example New(Columns.ContaPOC, "x"); the column name should
    ''' be one of the strings in the Columns structure so it matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' When several rows match the parameter, this code does not pick which one ends up in the
        ' instance.
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared hook used by all constructors and by the Schema property, so the table definition is
    ''' built on first use by whichever caller comes first.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lazy accessor: the first caller to find BaseSchema empty triggers the build, and later
    ''' callers get the same cached table definition.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Guard against reading the schema before any constructor has run, for example when
            ' CreateQuery or a column accessor is the first thing called.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the full table definition once and caches it; the order of the Add calls below sets
    ''' the positions that the shared column accessors read by index.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The check keeps repeated construction from rebuilding the schema or registering it with
        ' the provider a second time.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_BalancetePOCValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts an empty collection; columns are appended in table order, so position 0 is
            ' the key and position 17 is ModifiedBy.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' Queries built from this schema address the table inside the dbo schema.
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKBalancetePOCValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Key column at position 0, read by PK_BalancetePOCValorColumn.
            colvarPKBalancetePOCValor.ColumnName = "PK_BalancetePOCValor"
            colvarPKBalancetePOCValor.DataType = DbType.Int32
            colvarPKBalancetePOCValor.MaxLength = 0
            ' Generated by the database, which is why Insert never assigns PK_BalancetePOCValor
            ' and only Update sets it to pick the row.
            colvarPKBalancetePOCValor.AutoIncrement = True
            ' The only column declared non-nullable; all the others accept null, which is what the
            ' HasValue companions below expose.
            colvarPKBalancetePOCValor.IsNullable = False
            colvarPKBalancetePOCValor.IsPrimaryKey = True
            colvarPKBalancetePOCValor.IsForeignKey = False
            colvarPKBalancetePOCValor.IsReadOnly = False
            schema.Columns.Add(colvarPKBalancetePOCValor)

            ' Position 1; an Int32 that may be null and that the FK_BalancetePOC property reports
            ' as 0 when it is null.
            Dim colvarFKBalancetePOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKBalancetePOC.ColumnName = "FK_BalancetePOC"
            colvarFKBalancetePOC.DataType = DbType.Int32
            colvarFKBalancetePOC.MaxLength = 0
            colvarFKBalancetePOC.AutoIncrement = False
            colvarFKBalancetePOC.IsNullable = True
            colvarFKBalancetePOC.IsPrimaryKey = False
            colvarFKBalancetePOC.IsForeignKey = False
            colvarFKBalancetePOC.IsReadOnly = False
            schema.Columns.Add(colvarFKBalancetePOC)

            ' Position 2; a non-Unicode string of up to 100 characters.
            Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaPOC.ColumnName = "ContaPOC"
            colvarContaPOC.DataType = DbType.AnsiString
            colvarContaPOC.MaxLength = 100
            colvarContaPOC.AutoIncrement = False
            colvarContaPOC.IsNullable = True
            colvarContaPOC.IsPrimaryKey = False
            colvarContaPOC.IsForeignKey = False
            colvarContaPOC.IsReadOnly = False
            schema.Columns.Add(colvarContaPOC)

            ' Position 3; a non-Unicode string of up to 255 characters, the widest text column in
            ' this table.
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schema.Columns.Add(colvarDescricao)

            ' Position 4 and the first of twelve nullable Double amount columns, added in debit
            ' and credit pairs; the pairs fill positions 4 to 13.
            Dim colvarAnoAnteriorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoAnteriorDebito.ColumnName = "AnoAnteriorDebito"
            colvarAnoAnteriorDebito.DataType = DbType.Double
            colvarAnoAnteriorDebito.MaxLength = 0
            colvarAnoAnteriorDebito.AutoIncrement = False
            colvarAnoAnteriorDebito.IsNullable = True
            colvarAnoAnteriorDebito.IsPrimaryKey = False
            colvarAnoAnteriorDebito.IsForeignKey = False
            colvarAnoAnteriorDebito.IsReadOnly = False
            schema.Columns.Add(colvarAnoAnteriorDebito)

            ' Position 5; credit partner of AnoAnteriorDebito.
            Dim colvarAnoAnteriorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoAnteriorCredito.ColumnName = "AnoAnteriorCredito"
            colvarAnoAnteriorCredito.DataType = DbType.Double
            colvarAnoAnteriorCredito.MaxLength = 0
            colvarAnoAnteriorCredito.AutoIncrement = False
            colvarAnoAnteriorCredito.IsNullable = True
            colvarAnoAnteriorCredito.IsPrimaryKey = False
            colvarAnoAnteriorCredito.IsForeignKey = False
            colvarAnoAnteriorCredito.IsReadOnly = False
            schema.Columns.Add(colvarAnoAnteriorCredito)

            ' Position 6; the second debit and credit pair starts here.
            Dim colvarAcumuladoDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAcumuladoDebito.ColumnName = "AcumuladoDebito"
            colvarAcumuladoDebito.DataType = DbType.Double
            colvarAcumuladoDebito.MaxLength = 0
            colvarAcumuladoDebito.AutoIncrement = False
            colvarAcumuladoDebito.IsNullable = True
            colvarAcumuladoDebito.IsPrimaryKey = False
            colvarAcumuladoDebito.IsForeignKey = False
            colvarAcumuladoDebito.IsReadOnly = False
            schema.Columns.Add(colvarAcumuladoDebito)

            ' Position 7.
            Dim colvarAcumuladoCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAcumuladoCredito.ColumnName = "AcumuladoCredito"
            colvarAcumuladoCredito.DataType = DbType.Double
            colvarAcumuladoCredito.MaxLength = 0
            colvarAcumuladoCredito.AutoIncrement = False
            colvarAcumuladoCredito.IsNullable = True
            colvarAcumuladoCredito.IsPrimaryKey = False
            colvarAcumuladoCredito.IsForeignKey = False
            colvarAcumuladoCredito.IsReadOnly = False
            schema.Columns.Add(colvarAcumuladoCredito)

            ' Position 8; the third debit and credit pair starts here.
            Dim colvarSaldoAnteriorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoAnteriorDebito.ColumnName = "SaldoAnteriorDebito"
            colvarSaldoAnteriorDebito.DataType = DbType.Double
            colvarSaldoAnteriorDebito.MaxLength = 0
            colvarSaldoAnteriorDebito.AutoIncrement = False
            colvarSaldoAnteriorDebito.IsNullable = True
            colvarSaldoAnteriorDebito.IsPrimaryKey = False
            colvarSaldoAnteriorDebito.IsForeignKey = False
            colvarSaldoAnteriorDebito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoAnteriorDebito)

            ' Position 9.
            Dim colvarSaldoAnteriorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoAnteriorCredito.ColumnName = "SaldoAnteriorCredito"
            colvarSaldoAnteriorCredito.DataType = DbType.Double
            colvarSaldoAnteriorCredito.MaxLength = 0
            colvarSaldoAnteriorCredito.AutoIncrement = False
            colvarSaldoAnteriorCredito.IsNullable = True
            colvarSaldoAnteriorCredito.IsPrimaryKey = False
            colvarSaldoAnteriorCredito.IsForeignKey = False
            colvarSaldoAnteriorCredito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoAnteriorCredito)

            ' Position 10; the fourth debit and credit pair starts here.
            Dim colvarAtualDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAtualDebito.ColumnName = "AtualDebito"
            colvarAtualDebito.DataType = DbType.Double
            colvarAtualDebito.MaxLength = 0
            colvarAtualDebito.AutoIncrement = False
            colvarAtualDebito.IsNullable = True
            colvarAtualDebito.IsPrimaryKey = False
            colvarAtualDebito.IsForeignKey = False
            colvarAtualDebito.IsReadOnly = False
            schema.Columns.Add(colvarAtualDebito)

            ' Position 11.
            Dim colvarAtualCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAtualCredito.ColumnName = "AtualCredito"
            colvarAtualCredito.DataType = DbType.Double
            colvarAtualCredito.MaxLength = 0
            colvarAtualCredito.AutoIncrement = False
            colvarAtualCredito.IsNullable = True
            colvarAtualCredito.IsPrimaryKey = False
            colvarAtualCredito.IsForeignKey = False
            colvarAtualCredito.IsReadOnly = False
            schema.Columns.Add(colvarAtualCredito)

            ' Position 12; the last debit and credit pair starts here.
            Dim colvarSaldoDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoDebito.ColumnName = "SaldoDebito"
            colvarSaldoDebito.DataType = DbType.Double
            colvarSaldoDebito.MaxLength = 0
            colvarSaldoDebito.AutoIncrement = False
            colvarSaldoDebito.IsNullable = True
            colvarSaldoDebito.IsPrimaryKey = False
            colvarSaldoDebito.IsForeignKey = False
            colvarSaldoDebito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoDebito)

            ' Position 13, the last amount column.
            Dim colvarSaldoCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoCredito.ColumnName = "SaldoCredito"
            colvarSaldoCredito.DataType = DbType.Double
            colvarSaldoCredito.MaxLength = 0
            colvarSaldoCredito.AutoIncrement = False
            colvarSaldoCredito.IsNullable = True
            colvarSaldoCredito.IsPrimaryKey = False
            colvarSaldoCredito.IsForeignKey = False
            colvarSaldoCredito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoCredito)

            ' Position 14; the first of four audit columns, all nullable, in the order CreatedOn,
            ' CreatedBy, ModifiedOn, ModifiedBy.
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

            ' Position 15; non-Unicode string of up to 100 characters.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            ' Position 16.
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

            ' Position 17, the last column, read by ModifiedByColumn.
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' The schema is cached on the class and then registered with the provider under the
            ' table name, so queries through that provider can find it by name; both steps happen
            ' only on the first build.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_BalancetePOCValores", schema)
        End If
    End Sub

    ''' <summary>
    ''' Goes through the Schema property rather than BaseSchema, so a query can be built before any
    ''' instance exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' Key value; on a new record it stays unset until the database assigns it on insert.
    ''' </summary>
    <XmlAttribute("PK_BalancetePOCValor")> _
    Public Property PK_BalancetePOCValor() As Integer
        Get
            ' Read as a plain Integer because the key column is the one column that cannot be
            ' null.
            Return GetColumnValue(Of Integer)(Columns.PK_BalancetePOCValor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_BalancetePOCValor, value)
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the column is null, so a caller cannot tell a missing link from a stored 0
    ''' without FK_BalancetePOCHasValue.
    ''' </summary>
    <XmlAttribute("FK_BalancetePOC")> _
    Public Property FK_BalancetePOC() As Integer
        Get
            ' Read as nullable first, because reading a null column straight into Integer would
            ' not give the 0 fallback.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_BalancetePOC)
            ' Null fallback: with no stored value the getter gives 0.
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_BalancetePOC, value)
        End Set
    End Property
    ''' <summary>
    ''' Not serialized, so an XML copy loses the difference between null and 0 for this column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_BalancetePOCHasValue() As Boolean
        Get
            ' True only when the column holds a value, including a stored 0.
            If GetColumnValue(Of Integer?)(Columns.FK_BalancetePOC).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read before branching because setting True must not overwrite
            ' an existing number.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_BalancetePOC)
            ' Setting False writes null. Setting True on a null column writes 0; setting True
            ' when, for example, 7 is stored leaves the 7 unchanged.
            If value = False Then
                SetColumnValue(Columns.FK_BalancetePOC, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                ' Reached only for True on a null column, so this property can clear a value or
                ' turn null into 0 but never changes an existing number.
                SetColumnValue(Columns.FK_BalancetePOC, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String column; null is returned as Nothing, so no HasValue companion is needed.
    ''' </summary>
    <XmlAttribute("ContaPOC")> _
    Public Property ContaPOC() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaPOC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as ContaPOC, with values longer than 255 characters outside the declared column
    ''' length.
    ''' </summary>
    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0 here too, so sums over these amounts treat missing values as zero unless
    ''' AnoAnteriorDebitoHasValue is checked first.
    ''' </summary>
    <XmlAttribute("AnoAnteriorDebito")> _
    Public Property AnoAnteriorDebito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AnoAnteriorDebito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AnoAnteriorDebito, value)
        End Set
    End Property
    ''' <summary>
    ''' Same rule as FK_BalancetePOCHasValue: False clears to null, True fills only a null column
    ''' with 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoAnteriorDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.AnoAnteriorDebito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AnoAnteriorDebito)
            If value = False Then
                SetColumnValue(Columns.AnoAnteriorDebito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.AnoAnteriorDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Credit partner of AnoAnteriorDebito; a null column reads as 0.
    ''' </summary>
    <XmlAttribute("AnoAnteriorCredito")> _
    Public Property AnoAnteriorCredito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AnoAnteriorCredito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AnoAnteriorCredito, value)
        End Set
    End Property
    ''' <summary>
    ''' Lets a caller write null into AnoAnteriorCredito, which the Double setter cannot do.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoAnteriorCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.AnoAnteriorCredito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AnoAnteriorCredito)
            If value = False Then
                SetColumnValue(Columns.AnoAnteriorCredito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.AnoAnteriorCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null column reads as 0; setting any Double, 0 included, stores that number and not null.
    ''' </summary>
    <XmlAttribute("AcumuladoDebito")> _
    Public Property AcumuladoDebito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AcumuladoDebito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AcumuladoDebito, value)
        End Set
    End Property
    ''' <summary>
    ''' Check this before trusting a 0 from AcumuladoDebito, since both a stored 0 and null give 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AcumuladoDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.AcumuladoDebito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AcumuladoDebito)
            If value = False Then
                SetColumnValue(Columns.AcumuladoDebito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.AcumuladoDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Credit side of the AcumuladoDebito pair, with the same 0 fallback on null.
    ''' </summary>
    <XmlAttribute("AcumuladoCredito")> _
    Public Property AcumuladoCredito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AcumuladoCredito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AcumuladoCredito, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a null AcumuladoCredito stores 0, after which the getter above returns 0 and
    ''' this property returns True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AcumuladoCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.AcumuladoCredito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AcumuladoCredito)
            If value = False Then
                SetColumnValue(Columns.AcumuladoCredito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.AcumuladoCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Amount at position 8; a null column reads as 0.
    ''' </summary>
    <XmlAttribute("SaldoAnteriorDebito")> _
    Public Property SaldoAnteriorDebito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoAnteriorDebito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoAnteriorDebito, value)
        End Set
    End Property
    ''' <summary>
    ''' Not written as an XML attribute, unlike SaldoAnteriorDebito itself.
    ''' </summary>
    <XmlIgnore()> _
    Public Property SaldoAnteriorDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.SaldoAnteriorDebito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoAnteriorDebito)
            If value = False Then
                SetColumnValue(Columns.SaldoAnteriorDebito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.SaldoAnteriorDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Credit partner of SaldoAnteriorDebito.
    ''' </summary>
    <XmlAttribute("SaldoAnteriorCredito")> _
    Public Property SaldoAnteriorCredito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoAnteriorCredito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoAnteriorCredito, value)
        End Set
    End Property
    ''' <summary>
    ''' False writes null into SaldoAnteriorCredito whatever it held before.
    ''' </summary>
    <XmlIgnore()> _
    Public Property SaldoAnteriorCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.SaldoAnteriorCredito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoAnteriorCredito)
            If value = False Then
                SetColumnValue(Columns.SaldoAnteriorCredito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.SaldoAnteriorCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Amount at position 10; a null column reads as 0.
    ''' </summary>
    <XmlAttribute("AtualDebito")> _
    Public Property AtualDebito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AtualDebito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AtualDebito, value)
        End Set
    End Property
    ''' <summary>
    ''' Reads the column as nullable Double directly, so it reports null even though AtualDebito
    ''' shows 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AtualDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.AtualDebito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AtualDebito)
            If value = False Then
                SetColumnValue(Columns.AtualDebito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.AtualDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Credit partner of AtualDebito, with the same null-to-0 read.
    ''' </summary>
    <XmlAttribute("AtualCredito")> _
    Public Property AtualCredito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AtualCredito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AtualCredito, value)
        End Set
    End Property
    ''' <summary>
    ''' True leaves a stored AtualCredito value as it is and only fills a null with 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AtualCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.AtualCredito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.AtualCredito)
            If value = False Then
                SetColumnValue(Columns.AtualCredito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.AtualCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Amount at position 12; a null column reads as 0.
    ''' </summary>
    <XmlAttribute("SaldoDebito")> _
    Public Property SaldoDebito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoDebito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoDebito, value)
        End Set
    End Property
    ''' <summary>
    ''' Companion of SaldoDebito, with the same null and 0 rules as the other amount columns.
    ''' </summary>
    <XmlIgnore()> _
    Public Property SaldoDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.SaldoDebito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoDebito)
            If value = False Then
                SetColumnValue(Columns.SaldoDebito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.SaldoDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last amount column, position 13.
    ''' </summary>
    <XmlAttribute("SaldoCredito")> _
    Public Property SaldoCredito() As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoCredito)
            If varResult.HasValue = False Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoCredito, value)
        End Set
    End Property
    ''' <summary>
    ''' False clears SaldoCredito to null; True on a null column stores 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property SaldoCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.SaldoCredito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.SaldoCredito)
            If value = False Then
                SetColumnValue(Columns.SaldoCredito, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.SaldoCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null column does not give DateTime.MinValue here but the fixed DateTime built below, so
    ''' callers that compare against that value rely on this fallback.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If varResult.HasValue = False Then
                ' The same fixed DateTime is also what CreatedOnHasValue writes when set to True,
                ' so a read cannot tell the two cases apart.
                Return New DateTime(1900, 1, 1)
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Use this rather than comparing CreatedOn with the fallback date when null must be detected.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                ' Fills a null CreatedOn with the getter's fallback DateTime instead of 0, since a
                ' DateTime column has no zero value to use.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Audit text column; null comes back as Nothing.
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

    ''' <summary>
    ''' Same null fallback as CreatedOn, with the same fixed DateTime.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If varResult.HasValue = False Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Same clear and fill rules as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And Not varResult.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Audit text column at the last position; null comes back as Nothing.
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


#End Region

#Region "Inserts"

    ''' <summary>
    ''' Inserts one row from plain values; the key is left to the database, and because every amount
    ''' is a non-nullable Double, this path stores 0 rather than null for any amount the caller has
    ''' no value for.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_BalancetePOC As Integer, ByVal varContaPOC As String, ByVal varDescricao As String, ByVal varAnoAnteriorDebito As Double, ByVal varAnoAnteriorCredito As Double, ByVal varAcumuladoDebito As Double, ByVal varAcumuladoCredito As Double, ByVal varSaldoAnteriorDebito As Double, ByVal varSaldoAnteriorCredito As Double, ByVal varAtualDebito As Double, ByVal varAtualCredito As Double, ByVal varSaldoDebito As Double, ByVal varSaldoCredito As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The parameterless constructor marks the instance new, which is what makes the Save below
        ' an insert.
        Dim item As New M_BalancetePOCValores()

        ' Every setter call stores the given value, so after this block all seventeen assigned
        ' columns report HasValue True.
        item.FK_BalancetePOC = varFK_BalancetePOC
        item.ContaPOC = varContaPOC
        item.Descricao = varDescricao
        item.AnoAnteriorDebito = varAnoAnteriorDebito
        item.AnoAnteriorCredito = varAnoAnteriorCredito
        item.AcumuladoDebito = varAcumuladoDebito
        item.AcumuladoCredito = varAcumuladoCredito
        item.SaldoAnteriorDebito = varSaldoAnteriorDebito
        item.SaldoAnteriorCredito = varSaldoAnteriorCredito
        item.AtualDebito = varAtualDebito
        item.AtualCredito = varAtualCredito
        item.SaldoDebito = varSaldoDebito
        item.SaldoCredito = varSaldoCredito
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy

        ' Picks the user name passed to Save: the web request's user when running under ASP.NET,
        ' otherwise the thread's principal, for example in a service or test run.
        If HttpContext.Current IsNot Nothing Then
            ' The name comes from the request's authenticated identity.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Outside a web request the thread principal supplies the name.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Updates"

    ''' <summary>
    ''' Overwrites the row chosen by varPK_BalancetePOCValor with all the given values, including
    ''' CreatedOn and CreatedBy, so callers must pass the existing audit values if those should be
    ''' kept; no current values are read first.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_BalancetePOCValor As Integer, ByVal varFK_BalancetePOC As Integer, ByVal varContaPOC As String, ByVal varDescricao As String, ByVal varAnoAnteriorDebito As Double, ByVal varAnoAnteriorCredito As Double, ByVal varAcumuladoDebito As Double, ByVal varAcumuladoCredito As Double, ByVal varSaldoAnteriorDebito As Double, ByVal varSaldoAnteriorCredito As Double, ByVal varAtualDebito As Double, ByVal varAtualCredito As Double, ByVal varSaldoDebito As Double, ByVal varSaldoCredito As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New M_BalancetePOCValores()

        ' The key picks the row; if no row has this key, this method does not report it.
        item.PK_BalancetePOCValor = varPK_BalancetePOCValor
        item.FK_BalancetePOC = varFK_BalancetePOC
        item.ContaPOC = varContaPOC
        item.Descricao = varDescricao
        item.AnoAnteriorDebito = varAnoAnteriorDebito
        item.AnoAnteriorCredito = varAnoAnteriorCredito
        item.AcumuladoDebito = varAcumuladoDebito
        item.AcumuladoCredito = varAcumuladoCredito
        item.SaldoAnteriorDebito = varSaldoAnteriorDebito
        item.SaldoAnteriorCredito = varSaldoAnteriorCredito
        item.AtualDebito = varAtualDebito
        item.AtualCredito = varAtualCredito
        item.SaldoDebito = varSaldoDebito
        item.SaldoCredito = varSaldoCredito
        ' Written like every other column, so passing a new date here replaces the stored creation
        ' time.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Turns the freshly built instance into an existing record so Save issues an update keyed
        ' by PK_BalancetePOCValor instead of an insert.
        item.IsNew = False

        ' Same user-name choice as in Insert.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Accessors by position: each returns the column added at that index in GetTableSchema, so
    ''' reordering those Add calls silently changes what these return.
    ''' </summary>
    Public Shared ReadOnly Property PK_BalancetePOCValorColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is the key because it is added first.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_BalancetePOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' Index 4 is AnoAnteriorDebito, the fifth column added, after key, FK_BalancetePOC, ContaPOC
    ''' and Descricao.
    ''' </summary>
    Public Shared ReadOnly Property AnoAnteriorDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property AnoAnteriorCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property AcumuladoDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property AcumuladoCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoAnteriorDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoAnteriorCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property AtualDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property AtualCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    ''' <summary>
    ''' Index 17, the highest, matches the eighteenth and last Add in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used as lookup keys by every property; each string must equal a
    ''' ColumnName set in GetTableSchema, or the property reads and writes a column the schema does
    ''' not have.
    ''' </summary>
    Public Structure Columns

        Public x As Integer
        ''' <summary>
        ''' Shared fields, so they can be read as Columns.Name without an instance, as the
        ''' properties above do.
        ''' </summary>
        Public Shared PK_BalancetePOCValor As String = "PK_BalancetePOCValor"
        Public Shared FK_BalancetePOC As String = "FK_BalancetePOC"
        Public Shared ContaPOC As String = "ContaPOC"
        Public Shared Descricao As String = "Descricao"
        Public Shared AnoAnteriorDebito As String = "AnoAnteriorDebito"
        Public Shared AnoAnteriorCredito As String = "AnoAnteriorCredito"
        Public Shared AcumuladoDebito As String = "AcumuladoDebito"
        Public Shared AcumuladoCredito As String = "AcumuladoCredito"
        Public Shared SaldoAnteriorDebito As String = "SaldoAnteriorDebito"
        Public Shared SaldoAnteriorCredito As String = "SaldoAnteriorCredito"
        Public Shared AtualDebito As String = "AtualDebito"
        Public Shared AtualCredito As String = "AtualCredito"
        Public Shared SaldoDebito As String = "SaldoDebito"
        Public Shared SaldoCredito As String = "SaldoCredito"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        ''' <summary>
        ''' The last of eighteen names, one for each column in the schema.
        ''' </summary>
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region
End Class
End Namespace
