' Maps the G_GuiaRepSaldosDiscriminada table of the accounting database onto a SubSonic
' ActiveRecord, so that each instance stands for one row. A shared table schema is built lazily,
' once, by GetTableSchema. It is stored in BaseSchema and registered with the
' SubSonicProviderContabilidade provider, and every constructor, the Schema property, CreateQuery
' and the column accessors go through it before any data is touched. Typed properties read and
' write the row through GetColumnValue and SetColumnValue, keyed by the names in the Columns
' structure. Paired HasValue properties expose and control database nulls. The shared Insert and
' Update methods fill a fresh instance from flat arguments and save it under the current user's
' name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the G_GuiaRepSaldosDiscriminada table.
''' </summary>
<Serializable()> _
Public Class G_GuiaRepSaldosDiscriminada
    Inherits ActiveRecord(Of G_GuiaRepSaldosDiscriminada)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Builds a new, empty row: the schema is made ready first, then column defaults are applied,
    ''' and MarkNew flags the instance so that a later Save inserts it instead of updating.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Lets the caller choose between database defaults and no defaults. When useDatabaseDefaults
    ''' is False, neither SetDefaults nor ForceDefaults runs, so the columns stay unset until
    ''' assigned. The row is still marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    ''' <summary>
    ''' Thin wrapper that keeps the default-setting step in one place for the loading constructors
    ''' and the parameterless one.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Loads an existing row whose primary key, PK_GuiaRepSaldosDesc, equals keyID. Defaults are
    ''' set before the load, so columns the load fills are overwritten and any others keep their
    ''' defaults. Unlike the other constructors it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' Loads a row by matching one column to a value. Passing one of the Columns structure names
    ''' keeps columnName in step with the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
    ''' <summary>
    ''' Shared so that the Schema property can prepare the table definition without an instance.
    ''' Each constructor calls it first, because the property accessors depend on BaseSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Entry point for the table definition. It triggers the one-time build on first use, so
    ''' callers such as CreateQuery and the column accessors never see a missing schema.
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
    ''' The IsSchemaInitialized guard keeps the definition from being built again. The order in
    ''' which columns are added below fixes their positions, and the Column accessors further down
    ''' read them by position (0 through 14), so reordering these blocks changes what those
    ''' accessors return.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("G_GuiaRepSaldosDiscriminada", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKGuiaRepSaldosDesc As New TableSchema.TableColumn(schema)
            ' The primary key is auto-incremented by the database, which is why Insert never
            ' assigns it and only Update passes it in.
            colvarPKGuiaRepSaldosDesc.ColumnName = "PK_GuiaRepSaldosDesc"
            colvarPKGuiaRepSaldosDesc.DataType = DbType.Int32
            colvarPKGuiaRepSaldosDesc.MaxLength = 0
            colvarPKGuiaRepSaldosDesc.AutoIncrement = True
            colvarPKGuiaRepSaldosDesc.IsNullable = False
            colvarPKGuiaRepSaldosDesc.IsPrimaryKey = True
            colvarPKGuiaRepSaldosDesc.IsForeignKey = False
            colvarPKGuiaRepSaldosDesc.IsReadOnly = False
            schema.Columns.Add(colvarPKGuiaRepSaldosDesc)

            ' This and the other nullable Int32 columns are mirrored by an Integer property that
            ' reads null as 0, plus a HasValue property that tells a real 0 apart from null.
            Dim colvarFKGuiaRepSaldos As New TableSchema.TableColumn(schema)
            colvarFKGuiaRepSaldos.ColumnName = "FK_GuiaRepSaldos"
            colvarFKGuiaRepSaldos.DataType = DbType.Int32
            colvarFKGuiaRepSaldos.MaxLength = 0
            colvarFKGuiaRepSaldos.AutoIncrement = False
            colvarFKGuiaRepSaldos.IsNullable = True
            colvarFKGuiaRepSaldos.IsPrimaryKey = False
            colvarFKGuiaRepSaldos.IsForeignKey = False
            colvarFKGuiaRepSaldos.IsReadOnly = False
            schema.Columns.Add(colvarFKGuiaRepSaldos)

            Dim colvarFKRubrica As New TableSchema.TableColumn(schema)
            colvarFKRubrica.ColumnName = "FK_Rubrica"
            colvarFKRubrica.DataType = DbType.Int32
            colvarFKRubrica.MaxLength = 0
            colvarFKRubrica.AutoIncrement = False
            colvarFKRubrica.IsNullable = True
            colvarFKRubrica.IsPrimaryKey = False
            colvarFKRubrica.IsForeignKey = False
            colvarFKRubrica.IsReadOnly = False
            schema.Columns.Add(colvarFKRubrica)

            Dim colvarRubrica As New TableSchema.TableColumn(schema)
            colvarRubrica.ColumnName = "Rubrica"
            ' AnsiString with MaxLength 50 describes a non-Unicode text column of at most 50
            ' characters. The Rubrica property passes strings through unchanged, so nothing in
            ' this class trims longer values.
            colvarRubrica.DataType = DbType.AnsiString
            colvarRubrica.MaxLength = 50
            colvarRubrica.AutoIncrement = False
            colvarRubrica.IsNullable = True
            colvarRubrica.IsPrimaryKey = False
            colvarRubrica.IsForeignKey = False
            colvarRubrica.IsReadOnly = False
            schema.Columns.Add(colvarRubrica)

            ' Nullable Boolean column; its property reads null as False, so
            ' RubricaMaterialHasValue is the only way to tell False from null.
            Dim colvarRubricaMaterial As New TableSchema.TableColumn(schema)
            colvarRubricaMaterial.ColumnName = "RubricaMaterial"
            colvarRubricaMaterial.DataType = DbType.Boolean
            colvarRubricaMaterial.MaxLength = 0
            colvarRubricaMaterial.AutoIncrement = False
            colvarRubricaMaterial.IsNullable = True
            colvarRubricaMaterial.IsPrimaryKey = False
            colvarRubricaMaterial.IsForeignKey = False
            colvarRubricaMaterial.IsReadOnly = False
            schema.Columns.Add(colvarRubricaMaterial)

            Dim colvarFKFonteFinanciamento As New TableSchema.TableColumn(schema)
            colvarFKFonteFinanciamento.ColumnName = "FK_FonteFinanciamento"
            colvarFKFonteFinanciamento.DataType = DbType.Int32
            colvarFKFonteFinanciamento.MaxLength = 0
            colvarFKFonteFinanciamento.AutoIncrement = False
            colvarFKFonteFinanciamento.IsNullable = True
            colvarFKFonteFinanciamento.IsPrimaryKey = False
            colvarFKFonteFinanciamento.IsForeignKey = False
            colvarFKFonteFinanciamento.IsReadOnly = False
            schema.Columns.Add(colvarFKFonteFinanciamento)

            Dim colvarFKAtividade As New TableSchema.TableColumn(schema)
            colvarFKAtividade.ColumnName = "FK_Atividade"
            colvarFKAtividade.DataType = DbType.Int32
            colvarFKAtividade.MaxLength = 0
            colvarFKAtividade.AutoIncrement = False
            colvarFKAtividade.IsNullable = True
            colvarFKAtividade.IsPrimaryKey = False
            colvarFKAtividade.IsForeignKey = False
            colvarFKAtividade.IsReadOnly = False
            schema.Columns.Add(colvarFKAtividade)

            ' FundosRecebidos, ValorPagamento and Saldo are separate Double columns. This class
            ' stores Saldo as it is given; nothing here derives it from the other two.
            Dim colvarFundosRecebidos As New TableSchema.TableColumn(schema)
            colvarFundosRecebidos.ColumnName = "FundosRecebidos"
            colvarFundosRecebidos.DataType = DbType.Double
            colvarFundosRecebidos.MaxLength = 0
            colvarFundosRecebidos.AutoIncrement = False
            colvarFundosRecebidos.IsNullable = True
            colvarFundosRecebidos.IsPrimaryKey = False
            colvarFundosRecebidos.IsForeignKey = False
            colvarFundosRecebidos.IsReadOnly = False
            schema.Columns.Add(colvarFundosRecebidos)

            Dim colvarValorPagamento As New TableSchema.TableColumn(schema)
            colvarValorPagamento.ColumnName = "ValorPagamento"
            colvarValorPagamento.DataType = DbType.Double
            colvarValorPagamento.MaxLength = 0
            colvarValorPagamento.AutoIncrement = False
            colvarValorPagamento.IsNullable = True
            colvarValorPagamento.IsPrimaryKey = False
            colvarValorPagamento.IsForeignKey = False
            colvarValorPagamento.IsReadOnly = False
            schema.Columns.Add(colvarValorPagamento)

            Dim colvarSaldo As New TableSchema.TableColumn(schema)
            colvarSaldo.ColumnName = "Saldo"
            colvarSaldo.DataType = DbType.Double
            colvarSaldo.MaxLength = 0
            colvarSaldo.AutoIncrement = False
            colvarSaldo.IsNullable = True
            colvarSaldo.IsPrimaryKey = False
            colvarSaldo.IsForeignKey = False
            colvarSaldo.IsReadOnly = False
            schema.Columns.Add(colvarSaldo)

            ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy hold audit data. This class only
            ' stores what callers assign to them.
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

            ' Added last, so it sits at index 14 and FK_ClassifEconomicaColumn reads Columns(14).
            Dim colvarFKClassifEconomica As New TableSchema.TableColumn(schema)
            colvarFKClassifEconomica.ColumnName = "FK_ClassifEconomica"
            colvarFKClassifEconomica.DataType = DbType.Int32
            colvarFKClassifEconomica.MaxLength = 0
            colvarFKClassifEconomica.AutoIncrement = False
            colvarFKClassifEconomica.IsNullable = True
            colvarFKClassifEconomica.IsPrimaryKey = False
            colvarFKClassifEconomica.IsForeignKey = False
            colvarFKClassifEconomica.IsReadOnly = False
            schema.Columns.Add(colvarFKClassifEconomica)

            ' Once BaseSchema is set, the Schema property stops calling SetSQLProps on later
            ' reads.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaRepSaldosDiscriminada", schema)
        End If
    End Sub
#End Region
#Region "Query Accessor"
    ''' <summary>
    ''' Goes through the Schema property rather than BaseSchema directly, so a query built before
    ''' any instance exists still gets a fully built table definition.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
#Region "Props"
    ''' <summary>
    ''' The key is read as a plain Integer with no null handling, because the column is declared not
    ''' nullable. The XmlAttribute names match the column names, so serialized rows use the database
    ''' names.
    ''' </summary>
    <XmlAttribute("PK_GuiaRepSaldosDesc")> _
    Public Property PK_GuiaRepSaldosDesc() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GuiaRepSaldosDesc)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_GuiaRepSaldosDesc, value)
        End Set
    End Property

    <XmlAttribute("FK_GuiaRepSaldos")> _
    Public Property [FK_GuiaRepSaldos]() As Integer
        Get
            ' Reads the nullable value and falls back to 0 when the column is null. For example, a
            ' row with FK_GuiaRepSaldos null and a row with it set to 0 both return 0 here; only
            ' FK_GuiaRepSaldosHasValue separates them.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaRepSaldos).HasValue, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaRepSaldos).Value, CType(0, Integer))
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_GuiaRepSaldos, value)
        End Set
    End Property
    ''' <summary>
    ''' Kept out of XML serialization, so only the value property is written. After a round trip
    ''' through XML, a null column comes back as its fallback value, not as null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [FK_GuiaRepSaldosHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaRepSaldos).HasValue
        End Get
        Set(value As Boolean)
            ' Setting False writes a database null. Setting True writes 0 only when the column is
            ' currently null. For example, a null column becomes 0, while a column holding 7 keeps
            ' 7.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaRepSaldos)
            If (Not value) Then
                SetColumnValue(Columns.FK_GuiaRepSaldos, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_GuiaRepSaldos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Rubrica")> _
    Public Property [FK_Rubrica]() As Integer
        Get
            ' Same fallback as the other foreign keys: a null FK_Rubrica reads as 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica).HasValue, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica).Value, CType(0, Integer))
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Rubrica, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [FK_RubricaHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica).HasValue
        End Get
        Set(value As Boolean)
            ' Mirrors the FK_GuiaRepSaldosHasValue setter: False clears the column to null, and
            ' True fills a null with 0 but leaves any existing number alone.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica)
            If (Not value) Then
                SetColumnValue(Columns.FK_Rubrica, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_Rubrica, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Rubrica")> _
    Public Property Rubrica() As String
        Get
            ' Text columns have no HasValue pair; a null column comes back as Nothing and is not
            ' replaced by an empty string.
            Return GetColumnValue(Of String)(Columns.Rubrica)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Rubrica, value)
        End Set
    End Property

    <XmlAttribute("RubricaMaterial")> _
    Public Property [RubricaMaterial]() As Boolean
        Get
            ' A null RubricaMaterial reads as False, the same as a stored False.
            Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RubricaMaterial).HasValue, GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RubricaMaterial).Value, CType(False, Boolean))
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.RubricaMaterial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [RubricaMaterialHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RubricaMaterial).HasValue
        End Get
        Set(value As Boolean)
            ' False clears the flag to null. True turns a null into False, so it does not set the
            ' flag itself; assign RubricaMaterial to set True.
            Dim current As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RubricaMaterial)
            If (Not value) Then
                SetColumnValue(Columns.RubricaMaterial, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.RubricaMaterial, False)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FonteFinanciamento")> _
    Public Property [FK_FonteFinanciamento]() As Integer
        Get
            ' A null FK_FonteFinanciamento reads as 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento).HasValue, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento).Value, CType(0, Integer))
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_FonteFinanciamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [FK_FonteFinanciamentoHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento).HasValue
        End Get
        Set(value As Boolean)
            ' Same clear-or-fill rule as the other HasValue setters: False gives null, and True
            ' turns only a null into 0.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento)
            If (Not value) Then
                SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_FonteFinanciamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Atividade")> _
    Public Property [FK_Atividade]() As Integer
        Get
            ' A null FK_Atividade reads as 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Atividade).HasValue, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Atividade).Value, CType(0, Integer))
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Atividade, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [FK_AtividadeHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Atividade).HasValue
        End Get
        Set(value As Boolean)
            ' Same clear-or-fill rule: False gives null, and True turns only a null into 0.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Atividade)
            If (Not value) Then
                SetColumnValue(Columns.FK_Atividade, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_Atividade, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FundosRecebidos")> _
    Public Property [FundosRecebidos]() As Double
        Get
            ' A null amount reads as 0.0, so sums built from this property count missing amounts
            ' as zero. FundosRecebidosHasValue tells them apart.
            Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.FundosRecebidos).HasValue, GetColumnValue(Of System.Nullable(Of Double))(Columns.FundosRecebidos).Value, CType(0, Double))
        End Get
        Set(value As Double)
            SetColumnValue(Columns.FundosRecebidos, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [FundosRecebidosHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.FundosRecebidos).HasValue
        End Get
        Set(value As Boolean)
            ' Same clear-or-fill rule: False gives null, and True turns a null amount into 0 while
            ' keeping an existing amount such as 150.5.
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.FundosRecebidos)
            If (Not value) Then
                SetColumnValue(Columns.FundosRecebidos, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FundosRecebidos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorPagamento")> _
    Public Property [ValorPagamento]() As Double
        Get
            ' A null ValorPagamento reads as 0.0.
            Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPagamento).HasValue, GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPagamento).Value, CType(0, Double))
        End Get
        Set(value As Double)
            SetColumnValue(Columns.ValorPagamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [ValorPagamentoHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPagamento).HasValue
        End Get
        Set(value As Boolean)
            ' Same clear-or-fill rule as the other amount columns.
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPagamento)
            If (Not value) Then
                SetColumnValue(Columns.ValorPagamento, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ValorPagamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Saldo")> _
    Public Property [Saldo]() As Double
        Get
            ' A null Saldo reads as 0.0, which looks the same as a true zero balance unless
            ' SaldoHasValue is checked.
            Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.Saldo).HasValue, GetColumnValue(Of System.Nullable(Of Double))(Columns.Saldo).Value, CType(0, Double))
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Saldo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [SaldoHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Double))(Columns.Saldo).HasValue
        End Get
        Set(value As Boolean)
            ' Same clear-or-fill rule as the other amount columns.
            Dim current As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Saldo)
            If (Not value) Then
                SetColumnValue(Columns.Saldo, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.Saldo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property [CreatedOn]() As DateTime
        Get
            ' When CreatedOn is null, the property returns 1 January 1900 instead of throwing.
            ' Otherwise the nullable value is converted to DateTime implicitly, which Option
            ' Strict Off allows.
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(value As Boolean)
            ' False clears the date to null. True fills a null with 1 January 1900, the same value
            ' the getter uses for null, and an existing date is kept.
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Text column with no fallback; null comes back as Nothing.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property [ModifiedOn]() As DateTime
        Get
            ' Same fallback as CreatedOn: a null ModifiedOn reads as 1 January 1900.
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(value As Boolean)
            ' False clears the date to null. True fills only a null with 1 January 1900.
            Dim current As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property [ModifiedBy]() As String
        Get
            ' Text column with no fallback; null comes back as Nothing.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("FK_ClassifEconomica")> _
    Public Property [FK_ClassifEconomica]() As Integer
        Get
            ' A null FK_ClassifEconomica reads as 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ClassifEconomica).HasValue, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ClassifEconomica).Value, CType(0, Integer))
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_ClassifEconomica, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [FK_ClassifEconomicaHasValue]() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ClassifEconomica).HasValue
        End Get
        Set(value As Boolean)
            ' Same clear-or-fill rule: False gives null, and True turns only a null into 0.
            Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ClassifEconomica)
            If (Not value) Then
                SetColumnValue(Columns.FK_ClassifEconomica, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_ClassifEconomica, 0)
            End If
        End Set
    End Property

#End Region
#Region "Inserts and Updates"
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_GuiaRepSaldos As Integer, varFK_Rubrica As Integer, varRubrica As String, varRubricaMaterial As Boolean, varFK_FonteFinanciamento As Integer, varFK_Atividade As Integer, varFundosRecebidos As Double, varValorPagamento As Double, varSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varFK_ClassifEconomica As Integer)
        ' A fresh instance is already marked new by its constructor, so Save inserts a row and the
        ' database assigns the primary key. Every value setter is called, so no nullable column
        ' stays null: passing 0 for varFK_Rubrica stores 0, not null.
        Dim item As New G_GuiaRepSaldosDiscriminada()
        item.FK_GuiaRepSaldos = varFK_GuiaRepSaldos
        item.FK_Rubrica = varFK_Rubrica
        item.Rubrica = varRubrica
        item.RubricaMaterial = varRubricaMaterial
        item.FK_FonteFinanciamento = varFK_FonteFinanciamento
        item.FK_Atividade = varFK_Atividade
        item.FundosRecebidos = varFundosRecebidos
        item.ValorPagamento = varValorPagamento
        item.Saldo = varSaldo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.FK_ClassifEconomica = varFK_ClassifEconomica

        ' Chooses the name passed to Save. Inside a web request it uses the request user's name;
        ' outside one, such as a service or test, it uses the current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_GuiaRepSaldosDesc As Integer, varFK_GuiaRepSaldos As Integer, varFK_Rubrica As Integer, varRubrica As String, varRubricaMaterial As Boolean, varFK_FonteFinanciamento As Integer, varFK_Atividade As Integer, varFundosRecebidos As Double, varValorPagamento As Double, varSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varFK_ClassifEconomica As Integer)
        ' Builds the row from the arguments without loading it first. Every column is overwritten
        ' with the value passed, including CreatedOn and CreatedBy, so callers must pass the
        ' stored audit values to keep them.
        Dim item As New G_GuiaRepSaldosDiscriminada()
        item.PK_GuiaRepSaldosDesc = varPK_GuiaRepSaldosDesc
        item.FK_GuiaRepSaldos = varFK_GuiaRepSaldos
        item.FK_Rubrica = varFK_Rubrica
        item.Rubrica = varRubrica
        item.RubricaMaterial = varRubricaMaterial
        item.FK_FonteFinanciamento = varFK_FonteFinanciamento
        item.FK_Atividade = varFK_Atividade
        item.FundosRecebidos = varFundosRecebidos
        item.ValorPagamento = varValorPagamento
        item.Saldo = varSaldo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.FK_ClassifEconomica = varFK_ClassifEconomica
        ' Clears the new-row flag set by the constructor, so that Save updates the row with this
        ' primary key instead of inserting a new one.
        item.IsNew = False

        ' Same user-name choice as Insert: the web request user when there is a request, otherwise
        ' the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Column accessors index Schema.Columns by position, which depends on the order used in
    ''' GetTableSchema. PK_GuiaRepSaldosDesc was added first, so it is index 0.
    ''' </summary>
    Public Shared ReadOnly Property PK_GuiaRepSaldosDescColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    ''' <summary>
    ''' FK_GuiaRepSaldos was the second column added, so it is index 1.
    ''' </summary>
    Public Shared ReadOnly Property FK_GuiaRepSaldosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property FK_RubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    ''' <summary>
    ''' Rubrica is the fourth column added, so it is index 3.
    ''' </summary>
    Public Shared ReadOnly Property RubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property RubricaMaterialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property FK_AtividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property FundosRecebidosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property ValorPagamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    ''' <summary>
    ''' Saldo is the tenth column added, so it is index 9.
    ''' </summary>
    Public Shared ReadOnly Property SaldoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' CreatedOn is the eleventh column added, so it is index 10.
            Return Schema.Columns(10)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property
    Public Shared ReadOnly Property FK_ClassifEconomicaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property
    ''' <summary>
    ''' Holds the column names used as keys by every property getter and setter. Each string must
    ''' equal the ColumnName given in GetTableSchema, or reads and writes would target a column the
    ''' schema does not define.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and this field meets
        ''' that rule; the shared names are the part other code uses.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_GuiaRepSaldosDesc As String = "PK_GuiaRepSaldosDesc"
        Public Shared FK_GuiaRepSaldos As String = "FK_GuiaRepSaldos"
        Public Shared FK_Rubrica As String = "FK_Rubrica"
        Public Shared Rubrica As String = "Rubrica"
        Public Shared RubricaMaterial As String = "RubricaMaterial"
        Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
        Public Shared FK_Atividade As String = "FK_Atividade"
        Public Shared FundosRecebidos As String = "FundosRecebidos"
        Public Shared ValorPagamento As String = "ValorPagamento"
        Public Shared Saldo As String = "Saldo"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_ClassifEconomica As String = "FK_ClassifEconomica"
    End Structure
#End Region
End Class
End Namespace
