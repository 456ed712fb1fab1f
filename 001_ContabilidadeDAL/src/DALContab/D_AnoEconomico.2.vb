' Maps each row of the dbo.D_AnoEconomico table onto a SubSonic ActiveRecord object with
' twenty-one typed columns: an auto-increment integer key, a school reference, a year, an active
' flag, thirteen Double columns and four audit fields. Every constructor, and the Schema property,
' first runs SetSQLProps, which builds the table schema once, stores it in BaseSchema and
' registers it with the SubSonicProviderContabilidade provider. Loading, querying and saving all
' depend on that step having run. Properties read and write through GetColumnValue and
' SetColumnValue, keyed by the strings in the Columns structure. Each nullable column pairs a
' value property, which turns null into a fixed fallback, with a HasValue property that reports or
' sets the null state. The shared Insert and Update methods fill a fresh instance and save it
' under the current identity's name, while the *Column accessors return schema columns by
' position.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
''' ActiveRecord class for dbo.D_AnoEconomico
''' </summary>
<System.Serializable()> _
Public Class D_AnoEconomico
    Inherits ActiveRecord(Of D_AnoEconomico)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' The schema is set up before SetDefaults and MarkNew because both work on the table's column
    ''' list. MarkNew flags the object so that a later Save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it calls
    ''' ForceDefaults instead, and with False it applies no defaults at all. Both paths end in
    ''' MarkNew, so the object is still saved as a new row.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Private wrapper, so the parameterless, key and column-value constructors share one call into
    ''' the base SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value, which is PK_AnoEconomico here. Defaults are
    ''' applied first and the load then fills the columns. MarkNew is not called, so whether the
    ''' object counts as new is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row whose column named columnName equals columnValue through LoadByParam. The name
    ''' should be one of the Columns strings, since those are the ColumnName values registered in
    ''' GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by the Schema property. It only delegates
    ''' to GetTableSchema, which does real work on the first call alone.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub


#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lazy accessor. If BaseSchema has not been set yet, for example when no instance has been
    ''' constructed, it builds the schema first. This lets CreateQuery and the *Column properties be
    ''' used without creating an object.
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
    ''' Builds the column definitions only while IsSchemaInitialized is false; later calls return
    ''' without touching BaseSchema. The order of the Add calls fixes positions 0 to 20, which the
    ''' *Column accessors read by index. Each ColumnName must also equal the matching string in the
    ''' Columns structure, because the properties look columns up by name.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_AnoEconomico", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKAnoEconomico.ColumnName = "PK_AnoEconomico"
            colvarPKAnoEconomico.DataType = DbType.Int32
            ' MaxLength stays 0 for numeric, boolean and date columns. Only the two AnsiString
            ' audit name columns set a length, which is 50.
            colvarPKAnoEconomico.MaxLength = 0
            colvarPKAnoEconomico.AutoIncrement = True
            colvarPKAnoEconomico.IsNullable = False
            colvarPKAnoEconomico.IsPrimaryKey = True
            colvarPKAnoEconomico.IsForeignKey = False
            colvarPKAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarPKAnoEconomico)

            ' Nullable Int32 at position 1. A row may hold no value here, and the FK_Escola
            ' property then reports 0.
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

            ' Nullable Int32 at position 2. A null year reads back as 0 through the Ano property.
            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schema.Columns.Add(colvarAno)

            ' Nullable Boolean at position 3. A null value reads back as False through the Ativo
            ' property.
            Dim colvarAtivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAtivo.ColumnName = "Ativo"
            colvarAtivo.DataType = DbType.Boolean
            colvarAtivo.MaxLength = 0
            colvarAtivo.AutoIncrement = False
            colvarAtivo.IsNullable = True
            colvarAtivo.IsPrimaryKey = False
            colvarAtivo.IsForeignKey = False
            colvarAtivo.IsReadOnly = False
            schema.Columns.Add(colvarAtivo)

            ' First of the thirteen DbType.Double columns, at position 4. Amounts travel as binary
            ' floating point, so for example 0.1 + 0.2 is not exactly 0.3 when compared.
            Dim colvarSaldoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoInicial.ColumnName = "SaldoInicial"
            colvarSaldoInicial.DataType = DbType.Double
            colvarSaldoInicial.MaxLength = 0
            colvarSaldoInicial.AutoIncrement = False
            colvarSaldoInicial.IsNullable = True
            colvarSaldoInicial.IsPrimaryKey = False
            colvarSaldoInicial.IsForeignKey = False
            colvarSaldoInicial.IsReadOnly = False
            schema.Columns.Add(colvarSaldoInicial)

            ' Position 5, nullable Double.
            Dim colvarSaldoInicialEmDeposito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoInicialEmDeposito.ColumnName = "SaldoInicialEmDeposito"
            colvarSaldoInicialEmDeposito.DataType = DbType.Double
            colvarSaldoInicialEmDeposito.MaxLength = 0
            colvarSaldoInicialEmDeposito.AutoIncrement = False
            colvarSaldoInicialEmDeposito.IsNullable = True
            colvarSaldoInicialEmDeposito.IsPrimaryKey = False
            colvarSaldoInicialEmDeposito.IsForeignKey = False
            colvarSaldoInicialEmDeposito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoInicialEmDeposito)

            ' Position 6, nullable Double.
            Dim colvarSaldoInicialEmNumerario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoInicialEmNumerario.ColumnName = "SaldoInicialEmNumerario"
            colvarSaldoInicialEmNumerario.DataType = DbType.Double
            colvarSaldoInicialEmNumerario.MaxLength = 0
            colvarSaldoInicialEmNumerario.AutoIncrement = False
            colvarSaldoInicialEmNumerario.IsNullable = True
            colvarSaldoInicialEmNumerario.IsPrimaryKey = False
            colvarSaldoInicialEmNumerario.IsForeignKey = False
            colvarSaldoInicialEmNumerario.IsReadOnly = False
            schema.Columns.Add(colvarSaldoInicialEmNumerario)

            ' The five ColunaNSaldoInicial columns take consecutive positions 7 to 11, so Coluna3
            ' is at 7 and Coluna7 is at 11.
            Dim colvarColuna3SaldoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarColuna3SaldoInicial.ColumnName = "Coluna3SaldoInicial"
            colvarColuna3SaldoInicial.DataType = DbType.Double
            colvarColuna3SaldoInicial.MaxLength = 0
            colvarColuna3SaldoInicial.AutoIncrement = False
            colvarColuna3SaldoInicial.IsNullable = True
            colvarColuna3SaldoInicial.IsPrimaryKey = False
            colvarColuna3SaldoInicial.IsForeignKey = False
            colvarColuna3SaldoInicial.IsReadOnly = False
            schema.Columns.Add(colvarColuna3SaldoInicial)

            Dim colvarColuna4SaldoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarColuna4SaldoInicial.ColumnName = "Coluna4SaldoInicial"
            colvarColuna4SaldoInicial.DataType = DbType.Double
            colvarColuna4SaldoInicial.MaxLength = 0
            colvarColuna4SaldoInicial.AutoIncrement = False
            colvarColuna4SaldoInicial.IsNullable = True
            colvarColuna4SaldoInicial.IsPrimaryKey = False
            colvarColuna4SaldoInicial.IsForeignKey = False
            colvarColuna4SaldoInicial.IsReadOnly = False
            schema.Columns.Add(colvarColuna4SaldoInicial)

            Dim colvarColuna5SaldoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarColuna5SaldoInicial.ColumnName = "Coluna5SaldoInicial"
            colvarColuna5SaldoInicial.DataType = DbType.Double
            colvarColuna5SaldoInicial.MaxLength = 0
            colvarColuna5SaldoInicial.AutoIncrement = False
            colvarColuna5SaldoInicial.IsNullable = True
            colvarColuna5SaldoInicial.IsPrimaryKey = False
            colvarColuna5SaldoInicial.IsForeignKey = False
            colvarColuna5SaldoInicial.IsReadOnly = False
            schema.Columns.Add(colvarColuna5SaldoInicial)

            Dim colvarColuna6SaldoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarColuna6SaldoInicial.ColumnName = "Coluna6SaldoInicial"
            colvarColuna6SaldoInicial.DataType = DbType.Double
            colvarColuna6SaldoInicial.MaxLength = 0
            colvarColuna6SaldoInicial.AutoIncrement = False
            colvarColuna6SaldoInicial.IsNullable = True
            colvarColuna6SaldoInicial.IsPrimaryKey = False
            colvarColuna6SaldoInicial.IsForeignKey = False
            colvarColuna6SaldoInicial.IsReadOnly = False
            schema.Columns.Add(colvarColuna6SaldoInicial)

            Dim colvarColuna7SaldoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarColuna7SaldoInicial.ColumnName = "Coluna7SaldoInicial"
            colvarColuna7SaldoInicial.DataType = DbType.Double
            colvarColuna7SaldoInicial.MaxLength = 0
            colvarColuna7SaldoInicial.AutoIncrement = False
            colvarColuna7SaldoInicial.IsNullable = True
            colvarColuna7SaldoInicial.IsPrimaryKey = False
            colvarColuna7SaldoInicial.IsForeignKey = False
            colvarColuna7SaldoInicial.IsReadOnly = False
            schema.Columns.Add(colvarColuna7SaldoInicial)

            ' Nullable DateTime at position 12. The CreatedOn property maps a null value to 1
            ' January 1900.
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

            ' AnsiString with MaxLength 50 at position 13. AnsiString is the non-Unicode string
            ' DbType, and this column has no HasValue companion property.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            ' Nullable DateTime at position 14, with the same 1900-01-01 fallback as CreatedOn.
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

            ' AnsiString, at most 50 characters, at position 15.
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Added after the audit columns, so it sits at position 16 rather than next to the
            ' other SaldoInicial columns. Positions follow the order of the Add calls, not the
            ' meaning of the columns.
            Dim colvarSaldoInicialDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoInicialDebito.ColumnName = "SaldoInicialDebito"
            colvarSaldoInicialDebito.DataType = DbType.Double
            colvarSaldoInicialDebito.MaxLength = 0
            colvarSaldoInicialDebito.AutoIncrement = False
            colvarSaldoInicialDebito.IsNullable = True
            colvarSaldoInicialDebito.IsPrimaryKey = False
            colvarSaldoInicialDebito.IsForeignKey = False
            colvarSaldoInicialDebito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoInicialDebito)

            ' Position 17, nullable Double.
            Dim colvarSaldoInicialCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoInicialCredito.ColumnName = "SaldoInicialCredito"
            colvarSaldoInicialCredito.DataType = DbType.Double
            colvarSaldoInicialCredito.MaxLength = 0
            colvarSaldoInicialCredito.AutoIncrement = False
            colvarSaldoInicialCredito.IsNullable = True
            colvarSaldoInicialCredito.IsPrimaryKey = False
            colvarSaldoInicialCredito.IsForeignKey = False
            colvarSaldoInicialCredito.IsReadOnly = False
            schema.Columns.Add(colvarSaldoInicialCredito)

            ' The last three Double columns take positions 18, 19 and 20. Position 20 is the
            ' highest index any *Column accessor uses.
            Dim colvarSaldoNumerarioEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoNumerarioEscola.ColumnName = "SaldoNumerarioEscola"
            colvarSaldoNumerarioEscola.DataType = DbType.Double
            colvarSaldoNumerarioEscola.MaxLength = 0
            colvarSaldoNumerarioEscola.AutoIncrement = False
            colvarSaldoNumerarioEscola.IsNullable = True
            colvarSaldoNumerarioEscola.IsPrimaryKey = False
            colvarSaldoNumerarioEscola.IsForeignKey = False
            colvarSaldoNumerarioEscola.IsReadOnly = False
            schema.Columns.Add(colvarSaldoNumerarioEscola)

            Dim colvarSaldoNumerarioASE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoNumerarioASE.ColumnName = "SaldoNumerarioASE"
            colvarSaldoNumerarioASE.DataType = DbType.Double
            colvarSaldoNumerarioASE.MaxLength = 0
            colvarSaldoNumerarioASE.AutoIncrement = False
            colvarSaldoNumerarioASE.IsNullable = True
            colvarSaldoNumerarioASE.IsPrimaryKey = False
            colvarSaldoNumerarioASE.IsForeignKey = False
            colvarSaldoNumerarioASE.IsReadOnly = False
            schema.Columns.Add(colvarSaldoNumerarioASE)

            Dim colvarSaldoNumerarioExtraOr As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoNumerarioExtraOr.ColumnName = "SaldoNumerarioExtraOr"
            colvarSaldoNumerarioExtraOr.DataType = DbType.Double
            colvarSaldoNumerarioExtraOr.MaxLength = 0
            colvarSaldoNumerarioExtraOr.AutoIncrement = False
            colvarSaldoNumerarioExtraOr.IsNullable = True
            colvarSaldoNumerarioExtraOr.IsPrimaryKey = False
            colvarSaldoNumerarioExtraOr.IsForeignKey = False
            colvarSaldoNumerarioExtraOr.IsReadOnly = False
            schema.Columns.Add(colvarSaldoNumerarioExtraOr)

            ' The Schema property tests BaseSchema, so once it is assigned the property stops
            ' calling SetSQLProps.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnoEconomico", schema)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so the returned Query works even when no
    ''' instance has been constructed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' The key column is declared non-nullable, so it is read as a plain Integer with no null
    ''' fallback. Assigning it is how Update points the save at an existing row.
    ''' </summary>
    <XmlAttribute("PK_AnoEconomico")> _
    Public Property PK_AnoEconomico() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_AnoEconomico)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the column as Nullable(Of Integer) and returns 0 for null, so 0 can mean either a
    ''' stored 0 or no value. For example, a row with FK_Escola NULL gives FK_Escola = 0 and
    ''' FK_EscolaHasValue = False. Check the HasValue property to tell the two cases apart.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola As Integer
        Get
            Dim v As System.Nullable(Of Integer)
            v = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Integer)
            ' The setter always stores a non-null value, so after FK_Escola = 0 the
            ' FK_EscolaHasValue property reads True.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this flag out of XmlSerializer output. The XML therefore carries only
    ''' FK_Escola, which shows 0 for a null column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing
        End Get
        Set(value As Boolean)
            ' Setting False writes Nothing, which makes the column null. Setting True fills a null
            ' column with 0 and leaves an existing value alone. For example, a column holding 7
            ' stays 7 after HasValue = True, and after HasValue = False it becomes null and
            ' FK_Escola reads 0.
            Dim v As System.Nullable(Of Integer)
            v = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If (Not value) Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null year reads as 0. Code that filters or compares by Ano should check AnoHasValue, so
    ''' that a missing year is not taken as year 0.
    ''' </summary>
    <XmlAttribute("Ano")> _
    Public Property Ano As Integer
        Get
            Dim v As System.Nullable(Of Integer)
            v = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano) Is Nothing
        End Get
        Set(value As Boolean)
            ' Same three cases as the other HasValue setters: False clears the column to null, and
            ' True fills a null column with 0 without overwriting an existing year.
            Dim v As System.Nullable(Of Integer)
            v = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano)
            If (Not value) Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null flag reads as False, so a row with no value looks inactive. AtivoHasValue is the only
    ''' way to see that the flag was never set.
    ''' </summary>
    <XmlAttribute("Ativo")> _
    Public Property Ativo As Boolean
        Get
            Dim v As System.Nullable(Of Boolean)
            v = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativo)
            If (Not v.HasValue) Then
                Return False
            Else
                Return v.Value
            End If
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.Ativo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AtivoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativo) Is Nothing
        End Get
        Set(value As Boolean)
            ' Setting True on a null column writes False, turning an unknown state into an
            ' explicit inactive one that a later Save persists.
            Dim v As System.Nullable(Of Boolean)
            v = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativo)
            If (Not value) Then
                SetColumnValue(Columns.Ativo, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Ativo, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null amount reads as 0. For example, summing SaldoInicial over three rows holding 100.5,
    ''' null and 20 gives 120.5, with the null silently counted as zero.
    ''' </summary>
    <XmlAttribute("SaldoInicial")> _
    Public Property SaldoInicial As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicial)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoInicialHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicial) Is Nothing
        End Get
        Set(value As Boolean)
            ' False clears the amount to null. True fills a null amount with 0 and keeps an
            ' existing amount unchanged.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicial)
            If (Not value) Then
                SetColumnValue(Columns.SaldoInicial, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0. This getter and setter follow the same pattern as SaldoInicial, on the
    ''' column at position 5.
    ''' </summary>
    <XmlAttribute("SaldoInicialEmDeposito")> _
    Public Property SaldoInicialEmDeposito As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialEmDeposito)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoInicialEmDeposito, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoInicialEmDepositoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialEmDeposito) Is Nothing
        End Get
        Set(value As Boolean)
            ' Toggling this flag to True on a null column stores 0, which is then saved as a real
            ' 0 and no longer as NULL.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialEmDeposito)
            If (Not value) Then
                SetColumnValue(Columns.SaldoInicialEmDeposito, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoInicialEmDeposito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0. Use SaldoInicialEmNumerarioHasValue to distinguish a missing amount from a
    ''' stored zero.
    ''' </summary>
    <XmlAttribute("SaldoInicialEmNumerario")> _
    Public Property SaldoInicialEmNumerario As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialEmNumerario)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoInicialEmNumerario, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoInicialEmNumerarioHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialEmNumerario) Is Nothing
        End Get
        Set(value As Boolean)
            ' Same rules as the other HasValue setters: False clears, and True fills 0 only when
            ' the column is null.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialEmNumerario)
            If (Not value) Then
                SetColumnValue(Columns.SaldoInicialEmNumerario, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoInicialEmNumerario, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for the column at position 7. A null value reads as 0.
    ''' </summary>
    <XmlAttribute("Coluna3SaldoInicial")> _
    Public Property Coluna3SaldoInicial As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna3SaldoInicial)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Coluna3SaldoInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Coluna3SaldoInicialHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna3SaldoInicial) Is Nothing
        End Get
        Set(value As Boolean)
            ' False writes null, and True writes 0 only if the column was null.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna3SaldoInicial)
            If (Not value) Then
                SetColumnValue(Columns.Coluna3SaldoInicial, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Coluna3SaldoInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 8, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("Coluna4SaldoInicial")> _
    Public Property Coluna4SaldoInicial As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna4SaldoInicial)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Coluna4SaldoInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Coluna4SaldoInicialHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna4SaldoInicial) Is Nothing
        End Get
        Set(value As Boolean)
            ' Same rules as the other HasValue setters: False clears the column, and True fills a
            ' null column with 0.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna4SaldoInicial)
            If (Not value) Then
                SetColumnValue(Columns.Coluna4SaldoInicial, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Coluna4SaldoInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 9, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("Coluna5SaldoInicial")> _
    Public Property Coluna5SaldoInicial As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna5SaldoInicial)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Coluna5SaldoInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Coluna5SaldoInicialHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna5SaldoInicial) Is Nothing
        End Get
        Set(value As Boolean)
            ' False writes null, and True writes 0 only if no value is present.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna5SaldoInicial)
            If (Not value) Then
                SetColumnValue(Columns.Coluna5SaldoInicial, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Coluna5SaldoInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 10, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("Coluna6SaldoInicial")> _
    Public Property Coluna6SaldoInicial As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna6SaldoInicial)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Coluna6SaldoInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Coluna6SaldoInicialHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna6SaldoInicial) Is Nothing
        End Get
        Set(value As Boolean)
            ' Same rules: False clears the column, and True fills a null column with 0.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna6SaldoInicial)
            If (Not value) Then
                SetColumnValue(Columns.Coluna6SaldoInicial, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Coluna6SaldoInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 11, the last of the ColunaNSaldoInicial columns, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("Coluna7SaldoInicial")> _
    Public Property Coluna7SaldoInicial As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna7SaldoInicial)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Coluna7SaldoInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Coluna7SaldoInicialHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna7SaldoInicial) Is Nothing
        End Get
        Set(value As Boolean)
            ' False writes null, and True writes 0 only if the column was null.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.Coluna7SaldoInicial)
            If (Not value) Then
                SetColumnValue(Columns.Coluna7SaldoInicial, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.Coluna7SaldoInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null date reads as 1 January 1900 at midnight rather than Date.MinValue. Code that tests
    ''' for a missing date must compare with that value or use CreatedOnHasValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
        Get
            Dim v As System.Nullable(Of Date)
            v = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If (Not v.HasValue) Then
                Return New Date(1900, 1, 1)
            Else
                Return v.Value
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing
        End Get
        Set(value As Boolean)
            ' Setting True on a null column writes 1 January 1900 into it. A later Save stores
            ' that as an actual date, not as NULL.
            Dim v As System.Nullable(Of Date)
            v = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' No fallback and no HasValue pair: a null column comes back as Nothing, so callers must
    ''' handle Nothing themselves.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Same fallback as CreatedOn: a null ModifiedOn reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
        Get
            Dim v As System.Nullable(Of Date)
            v = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If (Not v.HasValue) Then
                Return New Date(1900, 1, 1)
            Else
                Return v.Value
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing
        End Get
        Set(value As Boolean)
            ' False clears the column to null, and True stores 1900-01-01 only when the column is
            ' null.
            Dim v As System.Nullable(Of Date)
            v = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for a null column. Like CreatedBy, this property has no HasValue companion.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 16, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("SaldoInicialDebito")> _
    Public Property SaldoInicialDebito As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialDebito)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoInicialDebito, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoInicialDebitoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialDebito) Is Nothing
        End Get
        Set(value As Boolean)
            ' False writes null, and True writes 0 only if the column was null.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialDebito)
            If (Not value) Then
                SetColumnValue(Columns.SaldoInicialDebito, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoInicialDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 17, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("SaldoInicialCredito")> _
    Public Property SaldoInicialCredito As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialCredito)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoInicialCredito, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoInicialCreditoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialCredito) Is Nothing
        End Get
        Set(value As Boolean)
            ' Same rules: False clears the column, and True fills a null column with 0.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoInicialCredito)
            If (Not value) Then
                SetColumnValue(Columns.SaldoInicialCredito, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoInicialCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 18, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("SaldoNumerarioEscola")> _
    Public Property SaldoNumerarioEscola As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioEscola)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoNumerarioEscola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoNumerarioEscolaHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioEscola) Is Nothing
        End Get
        Set(value As Boolean)
            ' False writes null, and True writes 0 only if no value is present.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioEscola)
            If (Not value) Then
                SetColumnValue(Columns.SaldoNumerarioEscola, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoNumerarioEscola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 19, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("SaldoNumerarioASE")> _
    Public Property SaldoNumerarioASE As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioASE)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoNumerarioASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoNumerarioASEHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioASE) Is Nothing
        End Get
        Set(value As Boolean)
            ' Same rules: False clears the column, and True fills a null column with 0.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioASE)
            If (Not value) Then
                SetColumnValue(Columns.SaldoNumerarioASE, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoNumerarioASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Getter for position 20, the last column, with null mapped to 0.
    ''' </summary>
    <XmlAttribute("SaldoNumerarioExtraOr")> _
    Public Property SaldoNumerarioExtraOr As Double
        Get
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioExtraOr)
            If (Not v.HasValue) Then
                Return 0
            Else
                Return v.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.SaldoNumerarioExtraOr, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property SaldoNumerarioExtraOrHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioExtraOr) Is Nothing
        End Get
        Set(value As Boolean)
            ' False writes null, and True writes 0 only if the column was null.
            Dim v As System.Nullable(Of Double)
            v = GetColumnValue(Of System.Nullable(Of Double))(Columns.SaldoNumerarioExtraOr)
            If (Not value) Then
                SetColumnValue(Columns.SaldoNumerarioExtraOr, Nothing)
            ElseIf value And Not v.HasValue Then
                SetColumnValue(Columns.SaldoNumerarioExtraOr, 0)
            End If
        End Set
    End Property

#End Region

#Region "Shared CRUD Methods"

    ''' <summary>
    ''' Builds the object through New(), so SetDefaults and MarkNew run and Save inserts. It then
    ''' assigns every column except the key, which the database generates. Value setters never store
    ''' null, so through this path only a string argument passed as Nothing can leave a column null.
    ''' The method returns nothing, so the caller does not receive the new key.
    ''' </summary>
    Public Shared Sub Insert(varFK_Escola As Integer, varAno As Integer, varAtivo As Boolean, varSaldoInicial As Double, varSaldoInicialEmDeposito As Double, varSaldoInicialEmNumerario As Double, varColuna3SaldoInicial As Double, varColuna4SaldoInicial As Double, varColuna5SaldoInicial As Double, varColuna6SaldoInicial As Double, varColuna7SaldoInicial As Double, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varSaldoInicialDebito As Double, varSaldoInicialCredito As Double, varSaldoNumerarioEscola As Double, varSaldoNumerarioASE As Double, varSaldoNumerarioExtraOr As Double)
        Dim item As New D_AnoEconomico()
        item.FK_Escola = varFK_Escola
        item.Ano = varAno
        item.Ativo = varAtivo
        item.SaldoInicial = varSaldoInicial
        item.SaldoInicialEmDeposito = varSaldoInicialEmDeposito
        item.SaldoInicialEmNumerario = varSaldoInicialEmNumerario
        item.Coluna3SaldoInicial = varColuna3SaldoInicial
        item.Coluna4SaldoInicial = varColuna4SaldoInicial
        item.Coluna5SaldoInicial = varColuna5SaldoInicial
        item.Coluna6SaldoInicial = varColuna6SaldoInicial
        item.Coluna7SaldoInicial = varColuna7SaldoInicial
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.SaldoInicialDebito = varSaldoInicialDebito
        item.SaldoInicialCredito = varSaldoInicialCredito
        item.SaldoNumerarioEscola = varSaldoNumerarioEscola
        item.SaldoNumerarioASE = varSaldoNumerarioASE
        item.SaldoNumerarioExtraOr = varSaldoNumerarioExtraOr
        ' Inside a web request the request user's name is passed to Save. Otherwise, for example
        ' in a console process or service, the current thread principal's name is used.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Does not load the row first. It builds a fresh object, sets the key and all twenty other
    ''' columns from the arguments, and saves. Every column is overwritten, so callers must pass the
    ''' existing CreatedOn and CreatedBy values to keep them.
    ''' </summary>
    Public Shared Sub Update(varPK_AnoEconomico As Integer, varFK_Escola As Integer, varAno As Integer, varAtivo As Boolean, varSaldoInicial As Double, varSaldoInicialEmDeposito As Double, varSaldoInicialEmNumerario As Double, varColuna3SaldoInicial As Double, varColuna4SaldoInicial As Double, varColuna5SaldoInicial As Double, varColuna6SaldoInicial As Double, varColuna7SaldoInicial As Double, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varSaldoInicialDebito As Double, varSaldoInicialCredito As Double, varSaldoNumerarioEscola As Double, varSaldoNumerarioASE As Double, varSaldoNumerarioExtraOr As Double)
        Dim item As New D_AnoEconomico()
        item.PK_AnoEconomico = varPK_AnoEconomico
        item.FK_Escola = varFK_Escola
        item.Ano = varAno
        item.Ativo = varAtivo
        item.SaldoInicial = varSaldoInicial
        item.SaldoInicialEmDeposito = varSaldoInicialEmDeposito
        item.SaldoInicialEmNumerario = varSaldoInicialEmNumerario
        item.Coluna3SaldoInicial = varColuna3SaldoInicial
        item.Coluna4SaldoInicial = varColuna4SaldoInicial
        item.Coluna5SaldoInicial = varColuna5SaldoInicial
        item.Coluna6SaldoInicial = varColuna6SaldoInicial
        item.Coluna7SaldoInicial = varColuna7SaldoInicial
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.SaldoInicialDebito = varSaldoInicialDebito
        item.SaldoInicialCredito = varSaldoInicialCredito
        item.SaldoNumerarioEscola = varSaldoNumerarioEscola
        item.SaldoNumerarioASE = varSaldoNumerarioASE
        item.SaldoNumerarioExtraOr = varSaldoNumerarioExtraOr
        ' Needed because New() called MarkNew. Without this line Save would treat the object as
        ' new and insert another row instead of updating the one with varPK_AnoEconomico.
        item.IsNew = False
        ' Same identity choice as Insert: the web request user if a request is active, otherwise
        ' the thread principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Each *Column accessor returns a schema column by position, so it stays correct only while
    ''' the Add order in GetTableSchema is kept. Position 0 is the key column.
    ''' </summary>
    Public Shared ReadOnly Property PK_AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Position 1 is FK_Escola, the second column added.
    ''' </summary>
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    ''' <summary>
    ''' Position 2 is Ano.
    ''' </summary>
    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' Position 3 is Ativo.
    ''' </summary>
    Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' Position 4 counts as follows: PK_AnoEconomico at 0, FK_Escola at 1, Ano at 2, Ativo at 3 and
    ''' SaldoInicial at 4. Inserting a new Add earlier in GetTableSchema would shift this accessor
    ''' to the wrong column.
    ''' </summary>
    Public Shared ReadOnly Property SaldoInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Position 5 is SaldoInicialEmDeposito.
    ''' </summary>
    Public Shared ReadOnly Property SaldoInicialEmDepositoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    ''' <summary>
    ''' Position 6 is SaldoInicialEmNumerario.
    ''' </summary>
    Public Shared ReadOnly Property SaldoInicialEmNumerarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' Positions 7 to 11 hold Coluna3 through Coluna7, so each index is the column number plus 4.
    ''' </summary>
    Public Shared ReadOnly Property Coluna3SaldoInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' Position 8, which is 4 + 4.
    ''' </summary>
    Public Shared ReadOnly Property Coluna4SaldoInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Position 9, which is 5 + 4.
    ''' </summary>
    Public Shared ReadOnly Property Coluna5SaldoInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    ''' <summary>
    ''' Position 10, which is 6 + 4.
    ''' </summary>
    Public Shared ReadOnly Property Coluna6SaldoInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Position 11, which is 7 + 4 and the last of that run.
    ''' </summary>
    Public Shared ReadOnly Property Coluna7SaldoInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Position 12 follows directly after Coluna7SaldoInicial, because the audit columns were added
    ''' next.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    ''' <summary>
    ''' Position 13 is CreatedBy, one of the two AnsiString columns.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    ''' <summary>
    ''' Position 14 is ModifiedOn.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    ''' <summary>
    ''' Position 15 is ModifiedBy, the last audit column.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    ''' <summary>
    ''' Position 16, because SaldoInicialDebito was added after the four audit columns.
    ''' </summary>
    Public Shared ReadOnly Property SaldoInicialDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    ''' <summary>
    ''' Position 17 is SaldoInicialCredito.
    ''' </summary>
    Public Shared ReadOnly Property SaldoInicialCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    ''' <summary>
    ''' Position 18 is SaldoNumerarioEscola.
    ''' </summary>
    Public Shared ReadOnly Property SaldoNumerarioEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    ''' <summary>
    ''' Position 19 is SaldoNumerarioASE.
    ''' </summary>
    Public Shared ReadOnly Property SaldoNumerarioASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    ''' <summary>
    ''' Position 20 is the last of the 21 columns, so the valid indexes here run from 0 to 20.
    ''' </summary>
    Public Shared ReadOnly Property SaldoNumerarioExtraOrColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    ''' <summary>
    ''' Holds the column-name strings that every property passes to GetColumnValue and
    ''' SetColumnValue. Each string must equal the ColumnName set in GetTableSchema, or the property
    ''' lookup will not find its column.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one instance member, and this
        ''' field meets that rule. No shown code reads it.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' Name of the key column, used by the PK_AnoEconomico property and matching the first
        ''' column added.
        ''' </summary>
        Public Shared PK_AnoEconomico As String = "PK_AnoEconomico"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Ano As String = "Ano"
        Public Shared Ativo As String = "Ativo"
        Public Shared SaldoInicial As String = "SaldoInicial"
        Public Shared SaldoInicialEmDeposito As String = "SaldoInicialEmDeposito"
        Public Shared SaldoInicialEmNumerario As String = "SaldoInicialEmNumerario"
        Public Shared Coluna3SaldoInicial As String = "Coluna3SaldoInicial"
        Public Shared Coluna4SaldoInicial As String = "Coluna4SaldoInicial"
        Public Shared Coluna5SaldoInicial As String = "Coluna5SaldoInicial"
        Public Shared Coluna6SaldoInicial As String = "Coluna6SaldoInicial"
        Public Shared Coluna7SaldoInicial As String = "Coluna7SaldoInicial"
        ''' <summary>
        ''' The audit column names follow, in the same order as positions 12 to 15.
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        ''' <summary>
        ''' The last five names match positions 16 to 20 in GetTableSchema.
        ''' </summary>
        Public Shared SaldoInicialDebito As String = "SaldoInicialDebito"
        Public Shared SaldoInicialCredito As String = "SaldoInicialCredito"
        Public Shared SaldoNumerarioEscola As String = "SaldoNumerarioEscola"
        Public Shared SaldoNumerarioASE As String = "SaldoNumerarioASE"
        Public Shared SaldoNumerarioExtraOr As String = "SaldoNumerarioExtraOr"
    End Structure
#End Region
End Class
End Namespace
