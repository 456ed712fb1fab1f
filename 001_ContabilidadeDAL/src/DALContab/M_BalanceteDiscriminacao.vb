Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active-record mapping for table dbo.M_BalanceteDiscriminacao on the
''' SubSonicProviderContabilidade provider. One instance is one row; the shared helpers below insert
''' or overwrite rows without keeping an instance.
''' </summary>
<System.Serializable()> _
Public Class M_BalanceteDiscriminacao
    Inherits SubSonic.ActiveRecord(Of M_BalanceteDiscriminacao)
#Region " Constructors "
    ''' <summary>
    ''' A new, unsaved row with the defaults from SetDefaults applied. MarkNew makes the first Save
    ''' an INSERT.
    ''' </summary>
    Public Sub New()
        ' The base constructor runs first, then SetSQLProps, so the shared table definition exists
        ' before InitSetDefaults applies any default to this instance.
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults False no defaults are applied at all, because SetDefaults is not
    ''' called on this path. MarkNew still makes the first Save an INSERT.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The steps run in the same order as in the parameterless constructor: base, schema, the
        ' optional defaults step, then MarkNew.
        MyBase.New()
        SetSQLProps()
        ' The True branch calls ForceDefaults, not SetDefaults. So even when defaults are wanted,
        ' this overload and the parameterless one do not go through the same defaults path.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wraps SetDefaults so that the parameterless, key and column-value constructors share one
    ''' call. The Boolean constructor never reaches it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. The schema must be built before LoadByKey so the key
    ''' column is known.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' There is no MyBase.New here, so Visual Basic calls the parameterless base constructor
        ' implicitly before this line. The order is schema, defaults, load, so any column the load
        ' fills replaces its default. No MarkNew is called, so whether the object counts as new is
        ' left to LoadByKey.
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching columnName to columnValue. columnName should be one of the names in
    ''' Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' The order matches the key constructor: schema, defaults, then LoadByParam, with no
        ' MarkNew. columnName is a plain string, so a misspelt name compiles and is passed on as
        ' is. Passing a Columns field avoids that.
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared; building the schema here is idempotent because GetTableSchema returns at once after
    ''' the first run.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' Every constructor and the Schema property call this, so the table definition is created
        ' in one place. Being Shared, it needs no instance.
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema lazily, so shared members such as CreateQuery and the *Column accessors
    ''' work before any instance has been created.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' BaseSchema is Nothing only until the first build completes. After that, this
            ' property returns the stored table without calling into GetTableSchema again.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' One table object serves every instance, every query and every *Column accessor in
            ' the process.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the column list once per process. IsSchemaInitialized guards the body, so later calls
    ''' are no-ops. Column order here fixes the indices used by the *Column accessors further down.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim _Tbl As TableSchema.Table = New TableSchema.Table("M_BalanceteDiscriminacao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' One variable is reused for all columns. Each block creates a new TableColumn bound
            ' to _Tbl, sets its properties and adds it, so no settings carry over from one column
            ' to the next.
            Dim _Column As TableSchema.TableColumn

            ' A new, empty collection is installed before any column is added. The blocks that
            ' follow add 21 columns, from the key through ModifiedBy.
            _Tbl.Columns = New TableSchema.TableColumnCollection()
            ' The schema name is stored apart from the table name given to the Table constructor.
            ' Together they name dbo.M_BalanceteDiscriminacao on the SubSonicProviderContabilidade
            ' provider.
            _Tbl.SchemaName = "dbo"
            'columns

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 0. This is the only column with IsPrimaryKey True and the only one with
            ' IsNullable False; every other column in this table allows NULL.
            _Column.ColumnName = "PK_BalanceteDiscriminacao"
            _Column.DataType = DbType.Int32
            ' Only the three AnsiString columns set a nonzero MaxLength: 100 for Rubrica and 50
            ' for each user-name column. Every numeric, flag and date column uses 0.
            _Column.MaxLength = 0
            ' Identity column: the database assigns the value on insert, so callers of Insert
            ' never supply it.
            _Column.AutoIncrement = True
            _Column.IsNullable = False
            _Column.IsPrimaryKey = True
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 1. FK_ is only part of the name: IsForeignKey is False for this column and
            ' every other, so the schema records no link to another table.
            _Column.ColumnName = "FK_Balancete"
            _Column.DataType = DbType.Int32
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            ' The column is nullable, which is why the FK_Balancete property has an
            ' FK_BalanceteHasValue companion that can report and set NULL.
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 2, a nullable Int32. Its properties handle it exactly as FK_Balancete's do.
            _Column.ColumnName = "FK_Atividade"
            _Column.DataType = DbType.Int32
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 3, a nullable Int32 with the same pair of properties that read NULL as 0.
            _Column.ColumnName = "FK_FonteFinanciamento"
            _Column.DataType = DbType.Int32
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 4, a nullable Int32, like the other FK_ columns.
            _Column.ColumnName = "FK_Rubrica"
            _Column.DataType = DbType.Int32
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 5, a nullable Int32. The schema sets no range, so any Int32 value is accepted.
            _Column.ColumnName = "TipoRubrica"
            _Column.DataType = DbType.Int32
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 6. Rubrica is the only text column outside the audit columns, and unlike the
            ' numeric columns its property has no HasValue companion.
            _Column.ColumnName = "Rubrica"
            _Column.DataType = DbType.AnsiString
            ' Non-Unicode text of at most 100 characters; longer values are rejected or truncated
            ' by the database, not checked here.
            _Column.MaxLength = 100
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 7, the first of eight Double amount columns that run through SaldoTransitar at
            ' index 14. All eight are nullable and share identical settings.
            _Column.ColumnName = "SaldoAnoAnterior"
            ' DbType.Double is binary floating point, so an amount such as 0.1 is not held
            ' exactly. Adding many amounts can differ from a decimal total in the last digits.
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 8, a nullable Double like every amount column.
            _Column.ColumnName = "RequisitadoMesAnterior"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 9, a nullable Double.
            _Column.ColumnName = "DispendidoMesAnterior"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 10, a nullable Double. Nothing in the schema ties it to the other amounts.
            _Column.ColumnName = "Saldo"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 11, a nullable Double.
            _Column.ColumnName = "RequisitadoMes"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 12, a nullable Double.
            _Column.ColumnName = "TotalMes"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 13, a nullable Double.
            _Column.ColumnName = "DispendidoMes"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 14, the last of the amount columns.
            _Column.ColumnName = "SaldoTransitar"
            _Column.DataType = DbType.Double
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 15, a nullable Boolean, so the stored value has three states: NULL, False and
            ' True.
            _Column.ColumnName = "RegistoManual"
            _Column.DataType = DbType.Boolean
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 16, a second three-state nullable flag.
            _Column.ColumnName = "CorrigiuManualmente"
            _Column.DataType = DbType.Boolean
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 17, a nullable DateTime. Its property returns a fixed marker date for NULL.
            _Column.ColumnName = "CreatedOn"
            _Column.DataType = DbType.DateTime
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 18, the first of the two user-name text columns.
            _Column.ColumnName = "CreatedBy"
            _Column.DataType = DbType.AnsiString
            ' Holds the caller-supplied name, at most 50 non-Unicode characters.
            _Column.MaxLength = 50
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 19, handled by its properties the same way as CreatedOn.
            _Column.ColumnName = "ModifiedOn"
            _Column.DataType = DbType.DateTime
            _Column.MaxLength = 0
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            _Column = New TableSchema.TableColumn(_Tbl)
            ' Index 20, the last column added, and so the highest index the *Column accessors can
            ' use.
            _Column.ColumnName = "ModifiedBy"
            _Column.DataType = DbType.AnsiString
            ' Uses the same 50-character limit as CreatedBy.
            _Column.MaxLength = 50
            _Column.AutoIncrement = False
            _Column.IsNullable = True
            _Column.IsPrimaryKey = False
            _Column.IsForeignKey = False
            _Column.IsReadOnly = False
            _Tbl.Columns.Add(_Column)

            ' BaseSchema is assigned before the provider registration, so Schema returns this
            ' table even if AddSchema throws.
            BaseSchema = _Tbl

            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_BalanceteDiscriminacao", _Tbl)
        End If
    End Sub

    ''' <summary>
    ''' Each call returns a new query bound to this table's schema.
    ''' </summary>
    Public Shared Function CreateQuery() As SubSonic.Query
        Return New SubSonic.Query(Schema)
    End Function

#End Region

#Region " Props "

    ''' <summary>
    ''' The XmlAttribute name equals the column name, as on every serialized property in this class.
    ''' The key has no HasValue companion because its column is the only non-nullable one.
    ''' </summary>
    <XmlAttribute("PK_BalanceteDiscriminacao")> _
    Public Property PK_BalanceteDiscriminacao() As Integer
        Get
            ' Reads the value as a plain Integer with no NULL handling, unlike every other numeric
            ' property.
            Return GetColumnValue(Of Integer)(Columns.PK_BalanceteDiscriminacao)
        End Get
        Set(ByVal value As Integer)
            ' Assigning the key directly is what Update relies on to address an existing row.
            SetColumnValue(Columns.PK_BalanceteDiscriminacao, value)
        End Set
    End Property

    <XmlAttribute("FK_Balancete")> _
    Public Property FK_Balancete() As Integer
        Get
            ' A NULL FK_Balancete reads as 0, so a missing value and an explicit 0 look the same
            ' here. Check FK_BalanceteHasValue to tell them apart. For example, after loading a
            ' row with NULL, FK_Balancete is 0 and FK_BalanceteHasValue is False.
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Balancete)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores a concrete value, so assigning 0 stores 0, not NULL. Only
            ' FK_BalanceteHasValue = False clears the column.
            SetColumnValue(Columns.FK_Balancete, value)
        End Set
    End Property

    ''' <summary>
    ''' Not serialized, so XML output cannot show whether a column was NULL. A NULL is written
    ''' through FK_Balancete as 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_BalanceteHasValue() As Boolean
        Get
            ' Returns True whenever the column holds any number, 0 included, and False only for
            ' NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Balancete).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True only fills in 0 when the column is currently
            ' NULL and leaves an existing value untouched. For example, with FK_Balancete = 5,
            ' setting True keeps 5; with NULL, it becomes 0.
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(of Nullable(Of Integer))(Columns.FK_Balancete)
            If value = False Then
                SetColumnValue(Columns.FK_Balancete, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.FK_Balancete, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: for a row whose FK_Atividade is NULL, FK_Atividade reads 0 and FK_AtividadeHasValue
    ''' reads False. After FK_Atividade = 7, they read 7 and True.
    ''' </summary>
    <XmlAttribute("FK_Atividade")> _
    Public Property FK_Atividade() As Integer
        Get
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Atividade)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Atividade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_AtividadeHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Atividade).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' value is always True when the ElseIf is reached, so that branch reduces to a NULL
            ' test. Setting True twice writes to the column at most once.
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(of Nullable(Of Integer))(Columns.FK_Atividade)
            If value = False Then
                SetColumnValue(Columns.FK_Atividade, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.FK_Atividade, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0 here, as for the other integer columns, so sums or comparisons built on this
    ''' getter treat a missing value as 0.
    ''' </summary>
    <XmlAttribute("FK_FonteFinanciamento")> _
    Public Property FK_FonteFinanciamento() As Integer
        Get
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FonteFinanciamento)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FonteFinanciamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FonteFinanciamentoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FonteFinanciamento).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Example: on a column holding 12, setting False and then True ends with 0. False
            ' clears the column, and True then fills the NULL with 0.
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(of Nullable(Of Integer))(Columns.FK_FonteFinanciamento)
            If value = False Then
                SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.FK_FonteFinanciamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Rubrica")> _
    Public Property FK_Rubrica() As Integer
        Get
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Rubrica)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Nothing here checks that the number refers to an existing row. The schema records no
            ' foreign key, and this class looks nothing up.
            SetColumnValue(Columns.FK_Rubrica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RubricaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Rubrica).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(of Nullable(Of Integer))(Columns.FK_Rubrica)
            If value = False Then
                SetColumnValue(Columns.FK_Rubrica, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.FK_Rubrica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any Int32 is accepted. This class defines no set of allowed TipoRubrica values, and 0 is
    ''' also what a NULL reads as.
    ''' </summary>
    <XmlAttribute("TipoRubrica")> _
    Public Property TipoRubrica() As Integer
        Get
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.TipoRubrica)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.TipoRubrica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property TipoRubricaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.TipoRubrica).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Integer) = GetColumnValue(of Nullable(Of Integer))(Columns.TipoRubrica)
            If value = False Then
                SetColumnValue(Columns.TipoRubrica, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.TipoRubrica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the numeric columns, this string has no HasValue companion; a NULL column reads as
    ''' Nothing.
    ''' </summary>
    <XmlAttribute("Rubrica")> _
    Public Property Rubrica() As String
        Get
            ' No substitute value is returned, so callers that call string methods on the result
            ' must test for Nothing first.
            Return GetColumnValue(Of String)(Columns.Rubrica)
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing stores NULL. Since there is no HasValue property, this is the only
            ' way to clear Rubrica.
            SetColumnValue(Columns.Rubrica, value)
        End Set
    End Property

    <XmlAttribute("SaldoAnoAnterior")> _
    Public Property SaldoAnoAnterior() As Double
        Get
            ' NULL amounts read as 0. Sums built from these getters therefore treat a missing
            ' amount as zero rather than propagating NULL.
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            ' The value is stored as given. This setter does not reject negative amounts, NaN or
            ' infinity.
            SetColumnValue(Columns.SaldoAnoAnterior, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoAnoAnteriorHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Example: a NULL SaldoAnoAnterior reads 0 with HasValue False. After
            ' SaldoAnoAnteriorHasValue = True it still reads 0, but HasValue is True and a save
            ' writes 0 instead of NULL.
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.SaldoAnoAnterior)
            If value = False Then
                SetColumnValue(Columns.SaldoAnoAnterior, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.SaldoAnoAnterior, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL here and a stored 0 give the same getter result. Code that must report missing data
    ''' should check RequisitadoMesAnteriorHasValue.
    ''' </summary>
    <XmlAttribute("RequisitadoMesAnterior")> _
    Public Property RequisitadoMesAnterior() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.RequisitadoMesAnterior)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.RequisitadoMesAnterior, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RequisitadoMesAnteriorHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.RequisitadoMesAnterior).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.RequisitadoMesAnterior)
            If value = False Then
                SetColumnValue(Columns.RequisitadoMesAnterior, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.RequisitadoMesAnterior, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Summing DispendidoMesAnterior over many rows through this getter counts each NULL row as 0.
    ''' </summary>
    <XmlAttribute("DispendidoMesAnterior")> _
    Public Property DispendidoMesAnterior() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DispendidoMesAnterior)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.DispendidoMesAnterior, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DispendidoMesAnteriorHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.DispendidoMesAnterior).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.DispendidoMesAnterior)
            If value = False Then
                SetColumnValue(Columns.DispendidoMesAnterior, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.DispendidoMesAnterior, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saldo is stored as supplied. Nothing in this class computes it from the other amounts, so
    ''' callers must keep it consistent with them.
    ''' </summary>
    <XmlAttribute("Saldo")> _
    Public Property Saldo() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Saldo)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Saldo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.Saldo).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.Saldo)
            If value = False Then
                SetColumnValue(Columns.Saldo, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.Saldo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of RequisitadoMesAnterior; this class carries no value over between the
    ''' two.
    ''' </summary>
    <XmlAttribute("RequisitadoMes")> _
    Public Property RequisitadoMes() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.RequisitadoMes)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.RequisitadoMes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RequisitadoMesHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.RequisitadoMes).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.RequisitadoMes)
            If value = False Then
                SetColumnValue(Columns.RequisitadoMes, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.RequisitadoMes, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' TotalMes is not derived from other columns here; whatever the caller sets is what gets
    ''' saved.
    ''' </summary>
    <XmlAttribute("TotalMes")> _
    Public Property TotalMes() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TotalMes)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.TotalMes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property TotalMesHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.TotalMes).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.TotalMes)
            If value = False Then
                SetColumnValue(Columns.TotalMes, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.TotalMes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DispendidoMes")> _
    Public Property DispendidoMes() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DispendidoMes)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.DispendidoMes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DispendidoMesHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.DispendidoMes).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.DispendidoMes)
            If value = False Then
                SetColumnValue(Columns.DispendidoMes, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.DispendidoMes, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like Saldo and TotalMes, SaldoTransitar is only stored; this class performs no balance
    ''' calculation.
    ''' </summary>
    <XmlAttribute("SaldoTransitar")> _
    Public Property SaldoTransitar() As Double
        Get
            Dim colvalue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoTransitar)
            If (colvalue.HasValue = False) Then
                Return 0
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoTransitar, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoTransitarHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.SaldoTransitar).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Double) = GetColumnValue(of Nullable(Of Double))(Columns.SaldoTransitar)
            If value = False Then
                SetColumnValue(Columns.SaldoTransitar, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                SetColumnValue(Columns.SaldoTransitar, 0)
            End If
        End Set
    End Property

    <XmlAttribute("RegistoManual")> _
    Public Property RegistoManual() As Boolean
        Get
            ' NULL reads as False, so an unset flag and an explicit False look the same.
            ' RegistoManualHasValue distinguishes them.
            Dim colvalue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RegistoManual)
            If (colvalue.HasValue = False) Then
                Return False
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Assigning False stores False, not NULL. To store NULL, set RegistoManualHasValue to
            ' False.
            SetColumnValue(Columns.RegistoManual, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RegistoManualHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Boolean))(Columns.RegistoManual).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Boolean) = GetColumnValue(of Nullable(Of Boolean))(Columns.RegistoManual)
            If value = False Then
                SetColumnValue(Columns.RegistoManual, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                ' For a flag, setting HasValue True on a NULL stores False. RegistoManual
                ' therefore reads False both before and after; only the saved value changes from
                ' NULL to False.
                SetColumnValue(Columns.RegistoManual, False)
            End If
        End Set
    End Property

    <XmlAttribute("CorrigiuManualmente")> _
    Public Property CorrigiuManualmente() As Boolean
        Get
            ' NULL reads as False, so an unset flag and an explicit False look the same.
            ' CorrigiuManualmenteHasValue distinguishes them.
            Dim colvalue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.CorrigiuManualmente)
            If (colvalue.HasValue = False) Then
                Return False
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The setter stores only True or False. NULL can be reached only through
            ' CorrigiuManualmenteHasValue.
            SetColumnValue(Columns.CorrigiuManualmente, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CorrigiuManualmenteHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Boolean))(Columns.CorrigiuManualmente).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of Boolean) = GetColumnValue(of Nullable(Of Boolean))(Columns.CorrigiuManualmente)
            If value = False Then
                SetColumnValue(Columns.CorrigiuManualmente, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                ' As with RegistoManualHasValue, the value filled in for a NULL is False.
                SetColumnValue(Columns.CorrigiuManualmente, False)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim colvalue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If (colvalue.HasValue = False) Then
                ' NULL reads back as 1900-01-01 rather than throwing, so that date doubles as a
                ' "not set" marker. Use CreatedOnHasValue to distinguish it from a stored value.
                Return New DateTime(1900, 1, 1)
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Date)
            ' Any Date is accepted. Storing the marker date itself makes the getter result
            ' identical to NULL, and only CreatedOnHasValue, then True, tells them apart.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' Tests the raw Nullable value rather than the getter, so it detects NULL even though
            ' CreatedOn returns a date.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of DateTime) = GetColumnValue(of Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                ' Marking the column as having a value when it is NULL stores the same 1900-01-01
                ' date that the getter returns for NULL.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads as Nothing when the column is NULL; there is no default substitution as with the date
    ''' columns.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            ' Insert and Update set this from their arguments. Nothing in this class copies the
            ' saving user's name into this column; that name goes to Save separately.
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            Dim colvalue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If (colvalue.HasValue = False) Then
                ' NULL reads back as 1900-01-01, the same marker used for CreatedOn. Use
                ' ModifiedOnHasValue to tell it apart from a real date.
                Return New DateTime(1900, 1, 1)
            Else
                Return colvalue.Value
            End If
        End Get
        Set(ByVal value As Date)
            ' The caller supplies the time; nothing in this class sets ModifiedOn automatically.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            ' Reads the raw Nullable value, so unlike ModifiedOn it never substitutes the marker
            ' date.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim colvalue As Nullable(Of DateTime) = GetColumnValue(of Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not colvalue.HasValue Then
                ' As in CreatedOnHasValue, a NULL becomes the marker date. ModifiedOn therefore
                ' reads the same before and after, and only the saved value changes.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads as Nothing when the column is NULL, as with CreatedBy.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing stores NULL; this column has no HasValue property.
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

#End Region


#Region " Shared Methods "

    ''' <summary>
    ''' Creates a new row from the arguments and saves it. PK_BalanceteDiscriminacao is not set
    ''' because the column is an identity. Every parameter is a non-nullable value type or a string,
    ''' so nullable numeric, flag and date columns get 0, False or the given date, never NULL.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Balancete As Integer, ByVal varFK_Atividade As Integer, ByVal varFK_FonteFinanciamento As Integer, ByVal varFK_Rubrica As Integer, ByVal varTipoRubrica As Integer, ByVal varRubrica As String, ByVal varSaldoAnoAnterior As Double, ByVal varRequisitadoMesAnterior As Double, ByVal varDispendidoMesAnterior As Double, ByVal varSaldo As Double, ByVal varRequisitadoMes As Double, ByVal varTotalMes As Double, ByVal varDispendidoMes As Double, ByVal varSaldoTransitar As Double, ByVal varRegistoManual As Boolean, ByVal varCorrigiuManualmente As Boolean, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        ' Every column except the key is assigned next, so each default the constructor applied is
        ' overwritten before Save.
        Dim item As New M_BalanceteDiscriminacao()

        ' Each assignment goes through the public setter, just like setting the property on an
        ' instance. The order of assignments does not affect the row that is saved.
        item.FK_Balancete = varFK_Balancete

        item.FK_Atividade = varFK_Atividade

        item.FK_FonteFinanciamento = varFK_FonteFinanciamento

        item.FK_Rubrica = varFK_Rubrica

        item.TipoRubrica = varTipoRubrica

        ' Of all the arguments, only the three strings can produce NULL, by passing Nothing. Every
        ' other argument is a value type and always stores a value.
        item.Rubrica = varRubrica

        item.SaldoAnoAnterior = varSaldoAnoAnterior

        item.RequisitadoMesAnterior = varRequisitadoMesAnterior

        item.DispendidoMesAnterior = varDispendidoMesAnterior

        item.Saldo = varSaldo

        item.RequisitadoMes = varRequisitadoMes

        item.TotalMes = varTotalMes

        item.DispendidoMes = varDispendidoMes

        item.SaldoTransitar = varSaldoTransitar

        item.RegistoManual = varRegistoManual

        item.CorrigiuManualmente = varCorrigiuManualmente

        ' Both timestamps come from the caller. Insert reads no clock, so passing the current time
        ' is the caller's job.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside an ASP.NET request the save is attributed to the web user's identity name;
        ' outside one, such as a service or test, the current thread principal's name is used
        ' instead.
        If System.Web.HttpContext.Current IsNot Nothing Then
            ' Insert is a Sub and the new object is local, so the identity value assigned to the
            ' new row is not returned to the caller.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row whose key is varPK_BalanceteDiscriminacao, without
    ''' reading it first. Callers must pass the current CreatedOn and CreatedBy and all amounts, or
    ''' those columns are replaced with whatever was passed. Nullable columns receive 0, False or
    ''' the given date, never NULL.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_BalanceteDiscriminacao As Integer, ByVal varFK_Balancete As Integer, ByVal varFK_Atividade As Integer, ByVal varFK_FonteFinanciamento As Integer, ByVal varFK_Rubrica As Integer, ByVal varTipoRubrica As Integer, ByVal varRubrica As String, ByVal varSaldoAnoAnterior As Double, ByVal varRequisitadoMesAnterior As Double, ByVal varDispendidoMesAnterior As Double, ByVal varSaldo As Double, ByVal varRequisitadoMes As Double, ByVal varTotalMes As Double, ByVal varDispendidoMes As Double, ByVal varSaldoTransitar As Double, ByVal varRegistoManual As Boolean, ByVal varCorrigiuManualmente As Boolean, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        ' A fresh object is used instead of loading the row, so nothing already stored survives
        ' unless passed in again.
        Dim item As New M_BalanceteDiscriminacao()

        ' This key is the only link to an existing row. Nothing in this method checks that such a
        ' row exists before saving.
        item.PK_BalanceteDiscriminacao = varPK_BalanceteDiscriminacao

        item.FK_Balancete = varFK_Balancete

        item.FK_Atividade = varFK_Atividade

        item.FK_FonteFinanciamento = varFK_FonteFinanciamento

        item.FK_Rubrica = varFK_Rubrica

        item.TipoRubrica = varTipoRubrica

        item.Rubrica = varRubrica

        item.SaldoAnoAnterior = varSaldoAnoAnterior

        item.RequisitadoMesAnterior = varRequisitadoMesAnterior

        item.DispendidoMesAnterior = varDispendidoMesAnterior

        ' Example: to change only Saldo from 10 to 12, a caller must also pass every other
        ' column's current value. Passing 0 for a forgotten amount stores 0, and passing Nothing
        ' for a string stores NULL.
        item.Saldo = varSaldo

        item.RequisitadoMes = varRequisitadoMes

        item.TotalMes = varTotalMes

        item.DispendidoMes = varDispendidoMes

        item.SaldoTransitar = varSaldoTransitar

        item.RegistoManual = varRegistoManual

        item.CorrigiuManualmente = varCorrigiuManualmente

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        ' ModifiedOn and ModifiedBy are whatever the caller passes; nothing here stamps the time
        ' or the user.
        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Marking the item as not new makes Save issue an UPDATE keyed on
        ' PK_BalanceteDiscriminacao rather than an INSERT. Without it, the fresh object built
        ' above would be saved as a new row and the PK value would be ignored in favour of the
        ' identity.
        item.IsNew = False

        ' The user name is chosen as in Insert: the request user inside ASP.NET, the thread
        ' principal otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    ''' <summary>
    ''' These accessors fetch columns by position, so they depend on the order in which
    ''' GetTableSchema adds them (0 = PK_BalanceteDiscriminacao through 20 = ModifiedBy). Inserting,
    ''' removing or reordering a column there shifts every index below it.
    ''' </summary>
    Public Shared ReadOnly Property PK_BalanceteDiscriminacaoColumn() As TableSchema.TableColumn
        Get
            ' Unlike the name strings in Columns, these return the TableColumn objects themselves,
            ' carrying type, length and nullability.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_BalanceteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AtividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property TipoRubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property RubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoAnoAnteriorColumn() As TableSchema.TableColumn
        Get
            ' Indices 7 to 14 are the eight Double amount columns, in the order they are declared.
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property RequisitadoMesAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DispendidoMesAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property RequisitadoMesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property TotalMesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property DispendidoMesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoTransitarColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property RegistoManualColumn() As TableSchema.TableColumn
        Get
            ' Indices 15 and 16 are the two nullable flag columns.
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CorrigiuManualmenteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indices 17 to 20 hold the audit columns: dates at 17 and 19, user names at 18 and
            ' 20.
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' The schema has 21 columns, so 20 is the last valid index; a higher one would be out
            ' of range.
            Return Schema.Columns(20)
        End Get
    End Property

#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' Column names as strings, used by every GetColumnValue and SetColumnValue call. Each value
    ''' must match the ColumnName given in GetTableSchema exactly, or the property reads and writes
    ''' the wrong column or none.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member; this field exists
        ''' only to satisfy that rule and holds nothing.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are Public Shared fields, not Const, so each property reads the field's current
        ''' value on every call rather than a string fixed at compile time.
        ''' </summary>
        Public Shared PK_BalanceteDiscriminacao As String = "PK_BalanceteDiscriminacao"
        Public Shared FK_Balancete As String = "FK_Balancete"
        Public Shared FK_Atividade As String = "FK_Atividade"
        Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
        Public Shared FK_Rubrica As String = "FK_Rubrica"
        Public Shared TipoRubrica As String = "TipoRubrica"
        Public Shared Rubrica As String = "Rubrica"
        Public Shared SaldoAnoAnterior As String = "SaldoAnoAnterior"
        Public Shared RequisitadoMesAnterior As String = "RequisitadoMesAnterior"
        Public Shared DispendidoMesAnterior As String = "DispendidoMesAnterior"
        ''' <summary>
        ''' Inside the class, Columns.Saldo names this field while Saldo alone names the property,
        ''' which is why the getters and setters use the qualified form.
        ''' </summary>
        Public Shared Saldo As String = "Saldo"
        Public Shared RequisitadoMes As String = "RequisitadoMes"
        Public Shared TotalMes As String = "TotalMes"
        Public Shared DispendidoMes As String = "DispendidoMes"
        Public Shared SaldoTransitar As String = "SaldoTransitar"
        Public Shared RegistoManual As String = "RegistoManual"
        Public Shared CorrigiuManualmente As String = "CorrigiuManualmente"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        ''' <summary>
        ''' Twenty-one names, one for each column added in GetTableSchema and in the same order.
        ''' </summary>
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region
End Class
End Namespace
