' Maps one row of the dbo M_BoletimItinerario table to a SubSonic ActiveRecord object, holding
' school, year, month, person, cost, kilometre and transport values plus audit columns. A shared
' table schema is built once on first use and registered with the "SubSonicProviderContabilidade"
' provider. Every constructor, the Schema accessor and CreateQuery build that schema before any
' row work happens. Typed properties read and write column values by the names in the Columns
' structure, and the *Column accessors look columns up by their position in the schema. The shared
' Insert and Update methods fill a fresh instance from their arguments and save it under the
' current web or thread user name.
Option Explicit On 
Option Strict On
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_BoletimItinerario table.
''' </summary>
<Serializable()> _
Public Class M_BoletimItinerario
    Inherits ActiveRecord(Of M_BoletimItinerario)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an empty record for insertion. The schema is set up first because SetDefaults and
    ''' MarkNew act on the column list, and MarkNew makes a later Save insert a row rather than
    ''' update one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults fills the columns from their database
    ''' defaults. When it is False, no defaults are applied at all, unlike the parameterless
    ''' constructor, which always calls SetDefaults. Either way the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' This wrapper is shared by the parameterless, key and column-value constructors. All three
    ''' apply SetDefaults after the schema exists and before MarkNew or a load.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose primary key equals keyID. MarkNew is not called, so the record's new or
    ''' existing state comes from the load. Defaults are applied first and are then overwritten by
    ''' the loaded values.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching columnName to columnValue. columnName should be one of the Columns names,
    ''' for example Columns.Mes, because those strings are the column names registered in the
    ''' schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Each constructor calls this shared step first. It only delegates to GetTableSchema, whose
    ''' IsSchemaInitialized guard makes repeated calls cheap.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily when BaseSchema has not been set yet. Because of this, the *Column
    ''' accessors and CreateQuery can be used before any instance exists.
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
    ''' Builds the table description only once per type. The column order here sets the indexes used
    ''' by the *Column accessors, so inserting, removing or reordering a column block shifts every
    ''' accessor after it.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The provider name used in the Table constructor must match the one used for AddSchema
        ' below. Otherwise the schema is bound to one provider but registered with another.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_BoletimItinerario", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKBoletimItinerario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' AutoIncrement is True, so the database assigns this key. Insert never sets it, and
            ' its value is only meaningful after a load or a save.
            colvarPKBoletimItinerario.ColumnName = "PK_BoletimItinerario"
            colvarPKBoletimItinerario.DataType = DbType.Int32
            colvarPKBoletimItinerario.MaxLength = 0
            colvarPKBoletimItinerario.AutoIncrement = True
            colvarPKBoletimItinerario.IsNullable = False
            colvarPKBoletimItinerario.IsPrimaryKey = True
            colvarPKBoletimItinerario.IsForeignKey = False
            colvarPKBoletimItinerario.IsReadOnly = False
            schema.Columns.Add(colvarPKBoletimItinerario)

            ' Every column, including those named FK_ or Fk, is declared with IsForeignKey False,
            ' so this schema records no relations between tables.
            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKEscola)

            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarAnoEconomico)

            Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            schema.Columns.Add(colvarMes)

            Dim colvarFkPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkPessoal.ColumnName = "FkPessoal"
            colvarFkPessoal.DataType = DbType.Int32
            colvarFkPessoal.MaxLength = 0
            colvarFkPessoal.AutoIncrement = False
            colvarFkPessoal.IsNullable = True
            colvarFkPessoal.IsPrimaryKey = False
            colvarFkPessoal.IsForeignKey = False
            colvarFkPessoal.IsReadOnly = False
            schema.Columns.Add(colvarFkPessoal)

            ' The Double columns here map to DbType.Double and are read through Nullable(Of
            ' Double) in the properties below. All other numeric columns are Int32 and map to
            ' Integer properties.
            Dim colvarValorCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorCusto.ColumnName = "ValorCusto"
            colvarValorCusto.DataType = DbType.Double
            colvarValorCusto.MaxLength = 0
            colvarValorCusto.AutoIncrement = False
            colvarValorCusto.IsNullable = True
            colvarValorCusto.IsPrimaryKey = False
            colvarValorCusto.IsForeignKey = False
            colvarValorCusto.IsReadOnly = False
            schema.Columns.Add(colvarValorCusto)

            Dim colvarKm As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarKm.ColumnName = "Km"
            colvarKm.DataType = DbType.Double
            colvarKm.MaxLength = 0
            colvarKm.AutoIncrement = False
            colvarKm.IsNullable = True
            colvarKm.IsPrimaryKey = False
            colvarKm.IsForeignKey = False
            colvarKm.IsReadOnly = False
            schema.Columns.Add(colvarKm)

            Dim colvarValorKm As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorKm.ColumnName = "ValorKm"
            colvarValorKm.DataType = DbType.Double
            colvarValorKm.MaxLength = 0
            colvarValorKm.AutoIncrement = False
            colvarValorKm.IsNullable = True
            colvarValorKm.IsPrimaryKey = False
            colvarValorKm.IsForeignKey = False
            colvarValorKm.IsReadOnly = False
            schema.Columns.Add(colvarValorKm)

            Dim colvarValorTotalTranporte As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorTotalTranporte.ColumnName = "ValorTotalTranporte"
            colvarValorTotalTranporte.DataType = DbType.Double
            colvarValorTotalTranporte.MaxLength = 0
            colvarValorTotalTranporte.AutoIncrement = False
            colvarValorTotalTranporte.IsNullable = True
            colvarValorTotalTranporte.IsPrimaryKey = False
            colvarValorTotalTranporte.IsForeignKey = False
            colvarValorTotalTranporte.IsReadOnly = False
            schema.Columns.Add(colvarValorTotalTranporte)

            Dim colvarFkEncargoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkEncargoCusto.ColumnName = "FkEncargoCusto"
            colvarFkEncargoCusto.DataType = DbType.Int32
            colvarFkEncargoCusto.MaxLength = 0
            colvarFkEncargoCusto.AutoIncrement = False
            colvarFkEncargoCusto.IsNullable = True
            colvarFkEncargoCusto.IsPrimaryKey = False
            colvarFkEncargoCusto.IsForeignKey = False
            colvarFkEncargoCusto.IsReadOnly = False
            schema.Columns.Add(colvarFkEncargoCusto)

            Dim colvarFkEncargoTransporte As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkEncargoTransporte.ColumnName = "FkEncargoTransporte"
            colvarFkEncargoTransporte.DataType = DbType.Int32
            colvarFkEncargoTransporte.MaxLength = 0
            colvarFkEncargoTransporte.AutoIncrement = False
            colvarFkEncargoTransporte.IsNullable = True
            colvarFkEncargoTransporte.IsPrimaryKey = False
            colvarFkEncargoTransporte.IsForeignKey = False
            colvarFkEncargoTransporte.IsReadOnly = False
            schema.Columns.Add(colvarFkEncargoTransporte)

            Dim colvarFkFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkFornecedor.ColumnName = "FkFornecedor"
            colvarFkFornecedor.DataType = DbType.Int32
            colvarFkFornecedor.MaxLength = 0
            colvarFkFornecedor.AutoIncrement = False
            colvarFkFornecedor.IsNullable = True
            colvarFkFornecedor.IsPrimaryKey = False
            colvarFkFornecedor.IsForeignKey = False
            colvarFkFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarFkFornecedor)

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
            ' The three *By columns are AnsiString with MaxLength 250, a bound on the user names
            ' written into them. DateTime and numeric columns use MaxLength 0 because length does
            ' not apply to them.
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

            Dim colvarOutrasDespTranporte As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' This column is added last, so it sits at index 18 in Schema.Columns and is returned
            ' by OutrasDespTranporteColumn.
            colvarOutrasDespTranporte.ColumnName = "OutrasDespTranporte"
            colvarOutrasDespTranporte.DataType = DbType.Double
            colvarOutrasDespTranporte.MaxLength = 0
            colvarOutrasDespTranporte.AutoIncrement = False
            colvarOutrasDespTranporte.IsNullable = True
            colvarOutrasDespTranporte.IsPrimaryKey = False
            colvarOutrasDespTranporte.IsForeignKey = False
            colvarOutrasDespTranporte.IsReadOnly = False
            schema.Columns.Add(colvarOutrasDespTranporte)

            ' BaseSchema is set only after every column has been added, so readers never see a
            ' partly built schema. The provider registration that follows lets queries on this
            ' table name resolve to this schema.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_BoletimItinerario", schema)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Going through the Schema property ensures the schema exists before the Query is built, even
    ''' if no M_BoletimItinerario instance has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' The key is read as a plain Integer with no null handling, since the column is declared not
    ''' nullable.
    ''' </summary>
    <XmlAttribute("PK_BoletimItinerario")> _
    Public Property PK_BoletimItinerario() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_BoletimItinerario)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_BoletimItinerario, value)
        End Set
    End Property

    ''' <summary>
    ''' A null column reads as 0, so a getter result of 0 cannot tell null apart from a stored 0.
    ''' Use FK_EscolaHasValue for that. The setter always stores a non-null value.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Reading returns whether the column is non-null. Writing False stores Nothing, which is null.
    ''' Writing True fills a null column with 0 and leaves an existing value alone. For example, 7
    ''' stays 7, while null becomes 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read before any write so that setting True on a column that
            ' already has a value does not replace it with 0.
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same null-to-0 pattern as FK_Escola. A null year reads as 0, and
    ''' AnoEconomicoHasValue tells whether the 0 is real.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null month also reads as 0, so 0 either means no month or a stored 0. Use MesHasValue to
    ''' tell these apart.
    ''' </summary>
    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.Mes).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not value Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FkPessoal follows the same pattern. Null reads as 0, and any assignment through this setter
    ''' makes the column non-null.
    ''' </summary>
    <XmlAttribute("FkPessoal")> _
    Public Property FkPessoal() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkPessoal)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkPessoalHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FkPessoal).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.FkPessoal)
            If Not value Then
                SetColumnValue(Columns.FkPessoal, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.FkPessoal, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null amount reads as 0.0. Code that adds these values therefore treats missing amounts as
    ''' zero unless it checks ValorCustoHasValue first.
    ''' </summary>
    <XmlAttribute("ValorCusto")> _
    Public Property ValorCusto() As Double
        Get
            Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCusto)
            If Not columnValue.HasValue Then
                Return 0.0R
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorCusto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorCustoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorCusto).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores 0, which equals the 0.0 the getter already
            ' returns for null. The change is visible only through the HasValue property and in
            ' the saved row.
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCusto)
            If Not value Then
                SetColumnValue(Columns.ValorCusto, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.ValorCusto, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null Km reads as 0.0. ValorKm and ValorTotalTranporte below follow the same pattern, and
    ''' this class computes none of them from the others.
    ''' </summary>
    <XmlAttribute("Km")> _
    Public Property Km() As Double
        Get
            Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Km)
            If Not columnValue.HasValue Then
                Return 0.0R
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Km, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property KmHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Km).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Double))(Columns.Km)
            If Not value Then
                SetColumnValue(Columns.Km, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.Km, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorKm")> _
    Public Property ValorKm() As Double
        Get
            Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorKm)
            If Not columnValue.HasValue Then
                Return 0.0R
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorKm, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorKmHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorKm).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Double))(Columns.ValorKm)
            If Not value Then
                SetColumnValue(Columns.ValorKm, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.ValorKm, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorTotalTranporte")> _
    Public Property ValorTotalTranporte() As Double
        Get
            Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorTotalTranporte)
            If Not columnValue.HasValue Then
                Return 0.0R
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalTranporte, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorTotalTranporteHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorTotalTranporte).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Double))(Columns.ValorTotalTranporte)
            If Not value Then
                SetColumnValue(Columns.ValorTotalTranporte, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.ValorTotalTranporte, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FkEncargoCusto, FkEncargoTransporte and FkFornecedor all map null to 0 on read, and each has
    ''' a matching HasValue property for clearing the column or detecting null.
    ''' </summary>
    <XmlAttribute("FkEncargoCusto")> _
    Public Property FkEncargoCusto() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoCusto)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkEncargoCusto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkEncargoCustoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoCusto).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoCusto)
            If Not value Then
                SetColumnValue(Columns.FkEncargoCusto, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.FkEncargoCusto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FkEncargoTransporte")> _
    Public Property FkEncargoTransporte() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoTransporte)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkEncargoTransporte, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkEncargoTransporteHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoTransporte).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoTransporte)
            If Not value Then
                SetColumnValue(Columns.FkEncargoTransporte, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.FkEncargoTransporte, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FkFornecedor")> _
    Public Property FkFornecedor() As Integer
        Get
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkFornecedor)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkFornecedor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkFornecedorHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FkFornecedor).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Integer))(Columns.FkFornecedor)
            If Not value Then
                SetColumnValue(Columns.FkFornecedor, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.FkFornecedor, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null date reads as 1 January 1900 rather than DateTime.MinValue, so callers comparing
    ''' against that date see null and a stored 1900-01-01 the same way.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null column stores 1 January 1900, the same date the getter returns for
    ''' null. Setting False stores null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The string columns have no HasValue companion and no substitute value. A null column is
    ''' returned as is, so callers may get Nothing.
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
    ''' ModifiedOn uses the same 1900-01-01 substitute for null as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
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
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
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

    ''' <summary>
    ''' DeletedOn also reads a null as 1900-01-01, so a row with no deletion date and a row dated
    ''' 1900-01-01 return the same value here. Use DeletedOnHasValue to separate them.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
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

    ''' <summary>
    ''' The last column follows the Double pattern: null reads as 0.0, and any assignment through
    ''' this setter makes it non-null.
    ''' </summary>
    <XmlAttribute("OutrasDespTranporte")> _
    Public Property OutrasDespTranporte() As Double
        Get
            Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.OutrasDespTranporte)
            If Not columnValue.HasValue Then
                Return 0.0R
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.OutrasDespTranporte, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property OutrasDespTranporteHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.OutrasDespTranporte).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim hasValueRef = GetColumnValue(Of Nullable(Of Double))(Columns.OutrasDespTranporte)
            If Not value Then
                SetColumnValue(Columns.OutrasDespTranporte, Nothing)
            ElseIf value And Not hasValueRef.HasValue Then
                SetColumnValue(Columns.OutrasDespTranporte, 0)
            End If
        End Set
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' The *Column accessors pick columns by position rather than by name. Each index must match
    ''' the order of the Add calls in GetTableSchema; here index 0 is the key, the first column
    ''' added.
    ''' </summary>
    Public Shared ReadOnly Property PK_BoletimItinerarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FkPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ValorCustoColumn() As TableSchema.TableColumn
        Get
            ' For example, index 5 is ValorCusto because it is the sixth column added, after the
            ' key, FK_Escola, AnoEconomico, Mes and FkPessoal.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property KmColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ValorKmColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalTranporteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property FkEncargoCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property FkEncargoTransporteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property FkFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property OutrasDespTranporteColumn() As TableSchema.TableColumn
        Get
            ' Index 18 is the highest index because the schema holds 19 columns, with
            ' OutrasDespTranporte added last.
            Return Schema.Columns(18)
        End Get
    End Property

    ''' <summary>
    ''' The shared strings are the keys passed to GetColumnValue and SetColumnValue and to
    ''' LoadByParam. Each string must equal the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        ''' <summary>
        ''' Changing one of these strings without changing the matching ColumnName breaks every
        ''' property that uses it.
        ''' </summary>
        Public Shared PK_BoletimItinerario As String = "PK_BoletimItinerario"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared Mes As String = "Mes"
        Public Shared FkPessoal As String = "FkPessoal"
        Public Shared ValorCusto As String = "ValorCusto"
        Public Shared Km As String = "Km"
        Public Shared ValorKm As String = "ValorKm"
        Public Shared ValorTotalTranporte As String = "ValorTotalTranporte"
        Public Shared FkEncargoCusto As String = "FkEncargoCusto"
        Public Shared FkEncargoTransporte As String = "FkEncargoTransporte"
        Public Shared FkFornecedor As String = "FkFornecedor"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared OutrasDespTranporte As String = "OutrasDespTranporte"
    End Structure

#End Region

#Region "Methods"

    ''' <summary>
    ''' Inserts one row from the arguments. The key is not a parameter because the database
    ''' generates it. Each nullable column is written with a non-null value, since the parameters
    ''' are plain Integer, Double and DateTime. A DateTime argument passed as Nothing arrives as
    ''' DateTime.MinValue.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varMes As Integer, ByVal varFkPessoal As Integer, ByVal varValorCusto As Double, ByVal varKm As Double, ByVal varValorKm As Double, ByVal varValorTotalTranporte As Double, ByVal varFkEncargoCusto As Integer, ByVal varFkEncargoTransporte As Integer, ByVal varFkFornecedor As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varOutrasDespTranporte As Double)
        ' The parameterless constructor applies defaults and marks the record new, so the Save at
        ' the end inserts a row.
        Dim item As New M_BoletimItinerario()

        ' Passing 0 here stores 0, not null, because the setter always writes the value it
        ' receives. To store null, use the HasValue properties on an instance instead.
        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.Mes = varMes

        item.FkPessoal = varFkPessoal

        item.ValorCusto = varValorCusto

        item.Km = varKm

        item.ValorKm = varValorKm

        item.ValorTotalTranporte = varValorTotalTranporte

        item.FkEncargoCusto = varFkEncargoCusto

        item.FkEncargoTransporte = varFkEncargoTransporte

        item.FkFornecedor = varFkFornecedor

        ' The audit columns are set from the arguments before Save, which is also given the
        ' current user name.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.OutrasDespTranporte = varOutrasDespTranporte

        ' In a web request the signed-in request user's name is used. Outside one, the current
        ' thread principal's name is used instead.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates the row identified by varPK_BoletimItinerario without reading it first. Every column
    ''' is assigned from the arguments, so each column gets the passed value, including CreatedOn
    ''' and CreatedBy.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_BoletimItinerario As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varMes As Integer, ByVal varFkPessoal As Integer, ByVal varValorCusto As Double, ByVal varKm As Double, ByVal varValorKm As Double, ByVal varValorTotalTranporte As Double, ByVal varFkEncargoCusto As Integer, ByVal varFkEncargoTransporte As Integer, ByVal varFkFornecedor As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varOutrasDespTranporte As Double)
        ' A fresh instance is used, marked new by its constructor. IsNew is set to False further
        ' down, after the key and values are assigned.
        Dim item As New M_BoletimItinerario()

        ' The key supplies the identity of the row to update. If no row has this key, the save has
        ' nothing to change.
        item.PK_BoletimItinerario = varPK_BoletimItinerario

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.Mes = varMes

        item.FkPessoal = varFkPessoal

        item.ValorCusto = varValorCusto

        item.Km = varKm

        item.ValorKm = varValorKm

        item.ValorTotalTranporte = varValorTotalTranporte

        item.FkEncargoCusto = varFkEncargoCusto

        item.FkEncargoTransporte = varFkEncargoTransporte

        item.FkFornecedor = varFkFornecedor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.OutrasDespTranporte = varOutrasDespTranporte

        ' Clearing IsNew makes Save issue an update for the given key instead of an insert.
        ' Without it, a new row would be created.
        item.IsNew = False

        ' The user name for Save is chosen the same way as in Insert: the request user when an
        ' HTTP context exists, and the thread principal otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
End Class
End Namespace
