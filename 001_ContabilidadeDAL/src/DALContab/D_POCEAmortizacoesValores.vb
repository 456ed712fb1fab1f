Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEAmortizacoesValores table.
''' </summary>
<Serializable()> _
Public Class D_POCEAmortizacoesValores
    Inherits ActiveRecord(Of D_POCEAmortizacoesValores)
#Region "Constructors"
    ''' <summary>
    ''' Build the schema before anything else, because SetDefaults and MarkNew work against the
    ''' registered columns. MarkNew makes a later Save insert a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        ' SetDefaults runs through InitSetDefaults here, as it does in the key and column-value
        ' constructors, so those three start from the same defaults. Only the Boolean constructor
        ' takes another path.
        InitSetDefaults()
        ' MarkNew comes after the defaults are applied, so the record is flagged new with those
        ' defaults already set on it.
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults False, neither SetDefaults nor ForceDefaults runs, so every column
    ''' starts unset. With True, ForceDefaults replaces the SetDefaults call that the other
    ''' constructors make.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If (useDatabaseDefaults) Then
            ForceDefaults()
        End If
        ' MarkNew runs whichever way the flag goes, so a Save on this object takes the insert path
        ' whether or not database defaults were forced.
        MarkNew()
    End Sub

    ''' <summary>
    ''' A private wrapper with one job: the parameterless, key and column-value constructors call it
    ''' instead of calling SetDefaults directly. A change to how defaults are applied for those
    ''' three belongs here, and it will not reach the Boolean constructor.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads one row by primary key. The schema must exist first, because LoadByKey finds the key
    ''' column through it.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' keyID is typed Object, but the key column declared in GetTableSchema is Int32. That is
        ' the same type Update takes for its key and PK_POCEAmortizacoesValores returns.
        SetSQLProps()
        InitSetDefaults()
        ' No MarkNew call follows, unlike the parameterless constructor. Whether the loaded record
        ' counts as new is left to LoadByKey.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching one column value. columnName is expected to be one of the names in
    ''' the Columns structure below.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Like the key constructor, this one does not call MarkNew itself. The new-or-loaded state
        ' after this call comes from LoadByParam.
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first. It only builds the schema on the first call, so repeat
    ''' calls are cheap.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' GetTableSchema is private, so derived code reaches the schema build through this
        ' protected shared method. The Schema property also calls it whenever BaseSchema is still
        ' Nothing.
        GetTableSchema()
    End Sub
#End Region

#Region "Schema accessor"
    ''' <summary>
    ''' Shared members such as CreateQuery and the typed column properties read the schema through
    ''' here. That lets them work before any instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema stays Nothing until GetTableSchema assigns it near its end. The first
            ' read of Schema, for example from CreateQuery or a typed column property, builds the
            ' schema here, and later reads skip straight to the return.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' The IsSchemaInitialized guard keeps the columns from being added twice. A second pass would
    ''' duplicate every entry and shift the indexes used by the typed column properties.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEAmortizacoesValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The table object starts with a fresh column collection. The 24 Add calls that follow
            ' fill it, and nothing else in this class adds to it.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' Records the owner schema for the table. The table name passed to the constructor
            ' above carries no owner prefix of its own.
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_POCEAmortizacoesValores As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Matches Columns.PK_POCEAmortizacoesValores, the key that the
            ' PK_POCEAmortizacoesValores property passes to GetColumnValue and SetColumnValue. A
            ' spelling change here must be made there too.
            colvarPK_POCEAmortizacoesValores.ColumnName = "PK_POCEAmortizacoesValores"
            colvarPK_POCEAmortizacoesValores.DataType = DbType.Int32
            ' MaxLength stays 0 for the numeric and date columns. Only the string columns set a
            ' length: 100 for most of them and 50 for the five CodNivel columns.
            colvarPK_POCEAmortizacoesValores.MaxLength = 0
            ' Auto-increment means the database assigns the key, which is why Insert takes no key
            ' parameter.
            colvarPK_POCEAmortizacoesValores.AutoIncrement = True
            ' The only column declared not nullable; the other 23 all set IsNullable True. That is
            ' why the key property reads a plain Integer, while every other numeric and date
            ' property reads a nullable type first and substitutes a value for NULL.
            colvarPK_POCEAmortizacoesValores.IsNullable = False
            ' The table's single primary key. LoadByKey in the key constructor and the key
            ' assignment in Update both identify a row by this column.
            colvarPK_POCEAmortizacoesValores.IsPrimaryKey = True
            ' IsForeignKey is False on every column here, including FK_POCEAmortizacoes,
            ' FK_Agrupamento and FkInventario. The schema therefore records no link from those
            ' columns to other tables.
            colvarPK_POCEAmortizacoesValores.IsForeignKey = False
            ' IsReadOnly is False on every column, the key included.
            colvarPK_POCEAmortizacoesValores.IsReadOnly = False

            ' This is column 0. Each later Add takes the next index, and the typed column
            ' properties below read columns by that index. Adding, removing or reordering a column
            ' here means renumbering those properties too.
            schema.Columns.Add(colvarPK_POCEAmortizacoesValores)

            ' Column 1, read back by FK_POCEAmortizacoesColumn through index 1.
            Dim colvarFK_POCEAmortizacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_POCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFK_POCEAmortizacoes.DataType = DbType.Int32
            colvarFK_POCEAmortizacoes.MaxLength = 0
            colvarFK_POCEAmortizacoes.AutoIncrement = False
            ' Nullable in the table, but the Integer property returns 0 for NULL.
            ' FK_POCEAmortizacoesHasValue is the only way to tell the two apart.
            colvarFK_POCEAmortizacoes.IsNullable = True
            colvarFK_POCEAmortizacoes.IsPrimaryKey = False
            colvarFK_POCEAmortizacoes.IsForeignKey = False
            colvarFK_POCEAmortizacoes.IsReadOnly = False

            schema.Columns.Add(colvarFK_POCEAmortizacoes)

            ' Column 2 and the first of eleven AnsiString columns. The string properties read
            ' these through GetColumnValue(Of String) with no substitute for NULL, so none of them
            ' has a HasValue companion.
            Dim colvarClPatrimonial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarClPatrimonial.ColumnName = "ClPatrimonial"
            ' AnsiString is the non-Unicode string type, so the parameter is sent as varchar
            ' rather than nvarchar.
            colvarClPatrimonial.DataType = DbType.AnsiString
            ' Records a declared width of 100 characters. The string property setters pass values
            ' to SetColumnValue without trimming or checking their length.
            colvarClPatrimonial.MaxLength = 100
            colvarClPatrimonial.AutoIncrement = False
            colvarClPatrimonial.IsNullable = True
            colvarClPatrimonial.IsPrimaryKey = False
            colvarClPatrimonial.IsForeignKey = False
            colvarClPatrimonial.IsReadOnly = False

            schema.Columns.Add(colvarClPatrimonial)

            ' Column 3 and the first of five Double columns: Valor, the three Amort values and
            ' Percentagem. Each has a HasValue companion property, because its Double property
            ' cannot show NULL.
            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False

            schema.Columns.Add(colvarValor)

            ' Column 4, ContaAmort, another 100-character AnsiString.
            Dim colvarContaAmort As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaAmort.ColumnName = "ContaAmort"
            colvarContaAmort.DataType = DbType.AnsiString
            colvarContaAmort.MaxLength = 100
            colvarContaAmort.AutoIncrement = False
            colvarContaAmort.IsNullable = True
            colvarContaAmort.IsPrimaryKey = False
            colvarContaAmort.IsForeignKey = False
            colvarContaAmort.IsReadOnly = False

            schema.Columns.Add(colvarContaAmort)

            ' Columns 5, 6 and 7 are AmortAnoAnterior, AmortMesAnterior and AmortMesCorrente,
            ' added in that order. Their typed column properties use indexes 5, 6 and 7.
            Dim colvarAmortAnoAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAmortAnoAnterior.ColumnName = "AmortAnoAnterior"
            colvarAmortAnoAnterior.DataType = DbType.Double
            colvarAmortAnoAnterior.MaxLength = 0
            colvarAmortAnoAnterior.AutoIncrement = False
            colvarAmortAnoAnterior.IsNullable = True
            colvarAmortAnoAnterior.IsPrimaryKey = False
            colvarAmortAnoAnterior.IsForeignKey = False
            colvarAmortAnoAnterior.IsReadOnly = False

            schema.Columns.Add(colvarAmortAnoAnterior)

            Dim colvarAmortMesAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAmortMesAnterior.ColumnName = "AmortMesAnterior"
            colvarAmortMesAnterior.DataType = DbType.Double
            colvarAmortMesAnterior.MaxLength = 0
            colvarAmortMesAnterior.AutoIncrement = False
            colvarAmortMesAnterior.IsNullable = True
            colvarAmortMesAnterior.IsPrimaryKey = False
            colvarAmortMesAnterior.IsForeignKey = False
            colvarAmortMesAnterior.IsReadOnly = False

            schema.Columns.Add(colvarAmortMesAnterior)

            Dim colvarAmortMesCorrente As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAmortMesCorrente.ColumnName = "AmortMesCorrente"
            colvarAmortMesCorrente.DataType = DbType.Double
            colvarAmortMesCorrente.MaxLength = 0
            colvarAmortMesCorrente.AutoIncrement = False
            colvarAmortMesCorrente.IsNullable = True
            colvarAmortMesCorrente.IsPrimaryKey = False
            colvarAmortMesCorrente.IsForeignKey = False
            colvarAmortMesCorrente.IsReadOnly = False

            schema.Columns.Add(colvarAmortMesCorrente)

            ' Column 8, CustoAmort, a 100-character AnsiString like ClPatrimonial and ContaAmort.
            Dim colvarCustoAmort As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCustoAmort.ColumnName = "CustoAmort"
            colvarCustoAmort.DataType = DbType.AnsiString
            colvarCustoAmort.MaxLength = 100
            colvarCustoAmort.AutoIncrement = False
            colvarCustoAmort.IsNullable = True
            colvarCustoAmort.IsPrimaryKey = False
            colvarCustoAmort.IsForeignKey = False
            colvarCustoAmort.IsReadOnly = False

            schema.Columns.Add(colvarCustoAmort)

            ' Columns 9 to 13 are CodNivel1 to CodNivel5 in order. Each is a 50-character
            ' AnsiString, and these are the only string columns narrower than 100.
            Dim colvarCodNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodNivel1.ColumnName = "CodNivel1"
            colvarCodNivel1.DataType = DbType.AnsiString
            colvarCodNivel1.MaxLength = 50
            colvarCodNivel1.AutoIncrement = False
            colvarCodNivel1.IsNullable = True
            colvarCodNivel1.IsPrimaryKey = False
            colvarCodNivel1.IsForeignKey = False
            colvarCodNivel1.IsReadOnly = False

            schema.Columns.Add(colvarCodNivel1)

            Dim colvarCodNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodNivel2.ColumnName = "CodNivel2"
            colvarCodNivel2.DataType = DbType.AnsiString
            colvarCodNivel2.MaxLength = 50
            colvarCodNivel2.AutoIncrement = False
            colvarCodNivel2.IsNullable = True
            colvarCodNivel2.IsPrimaryKey = False
            colvarCodNivel2.IsForeignKey = False
            colvarCodNivel2.IsReadOnly = False

            schema.Columns.Add(colvarCodNivel2)

            Dim colvarCodNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodNivel3.ColumnName = "CodNivel3"
            colvarCodNivel3.DataType = DbType.AnsiString
            colvarCodNivel3.MaxLength = 50
            colvarCodNivel3.AutoIncrement = False
            colvarCodNivel3.IsNullable = True
            colvarCodNivel3.IsPrimaryKey = False
            colvarCodNivel3.IsForeignKey = False
            colvarCodNivel3.IsReadOnly = False

            schema.Columns.Add(colvarCodNivel3)

            Dim colvarCodNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodNivel4.ColumnName = "CodNivel4"
            colvarCodNivel4.DataType = DbType.AnsiString
            colvarCodNivel4.MaxLength = 50
            colvarCodNivel4.AutoIncrement = False
            colvarCodNivel4.IsNullable = True
            colvarCodNivel4.IsPrimaryKey = False
            colvarCodNivel4.IsForeignKey = False
            colvarCodNivel4.IsReadOnly = False

            schema.Columns.Add(colvarCodNivel4)

            Dim colvarCodNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodNivel5.ColumnName = "CodNivel5"
            colvarCodNivel5.DataType = DbType.AnsiString
            colvarCodNivel5.MaxLength = 50
            colvarCodNivel5.AutoIncrement = False
            colvarCodNivel5.IsNullable = True
            colvarCodNivel5.IsPrimaryKey = False
            colvarCodNivel5.IsForeignKey = False
            colvarCodNivel5.IsReadOnly = False

            schema.Columns.Add(colvarCodNivel5)

            ' Column 14. It is Int32 and nullable, so FK_Agrupamento reads NULL as 0 and
            ' FK_AgrupamentoHasValue tells the two apart.
            Dim colvarFK_Agrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Agrupamento.ColumnName = "FK_Agrupamento"
            colvarFK_Agrupamento.DataType = DbType.Int32
            colvarFK_Agrupamento.MaxLength = 0
            colvarFK_Agrupamento.AutoIncrement = False
            colvarFK_Agrupamento.IsNullable = True
            colvarFK_Agrupamento.IsPrimaryKey = False
            colvarFK_Agrupamento.IsForeignKey = False
            colvarFK_Agrupamento.IsReadOnly = False

            schema.Columns.Add(colvarFK_Agrupamento)

            ' Column 15, NivelEnsino, with the same nullable Int32 handling as FK_Agrupamento.
            Dim colvarNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNivelEnsino.ColumnName = "NivelEnsino"
            colvarNivelEnsino.DataType = DbType.Int32
            colvarNivelEnsino.MaxLength = 0
            colvarNivelEnsino.AutoIncrement = False
            colvarNivelEnsino.IsNullable = True
            colvarNivelEnsino.IsPrimaryKey = False
            colvarNivelEnsino.IsForeignKey = False
            colvarNivelEnsino.IsReadOnly = False

            schema.Columns.Add(colvarNivelEnsino)

            ' Column 16. CreatedOn through ModifiedBy take indexes 16 to 19: two DateTime columns
            ' and two 100-character AnsiString columns, in alternating order.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' Nullable date. The CreatedOn property reports NULL as 1 January 1900 rather than
            ' raising an error.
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
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)

            ' Column 20. The name is spelled FkInventario, without the underscore used in
            ' FK_POCEAmortizacoes and FK_Agrupamento. The Columns string and the property keep
            ' this exact spelling.
            Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkInventario.ColumnName = "FkInventario"
            colvarFkInventario.DataType = DbType.Int32
            colvarFkInventario.MaxLength = 0
            colvarFkInventario.AutoIncrement = False
            colvarFkInventario.IsNullable = True
            colvarFkInventario.IsPrimaryKey = False
            colvarFkInventario.IsForeignKey = False
            colvarFkInventario.IsReadOnly = False

            schema.Columns.Add(colvarFkInventario)

            ' Column 21, NumInventario, a nullable Int32 read through the same 0-for-NULL rule.
            Dim colvarNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNumInventario.ColumnName = "NumInventario"
            colvarNumInventario.DataType = DbType.Int32
            colvarNumInventario.MaxLength = 0
            colvarNumInventario.AutoIncrement = False
            colvarNumInventario.IsNullable = True
            colvarNumInventario.IsPrimaryKey = False
            colvarNumInventario.IsForeignKey = False
            colvarNumInventario.IsReadOnly = False

            schema.Columns.Add(colvarNumInventario)

            ' Column 22, Percentagem, the fifth and last Double column.
            Dim colvarPercentagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPercentagem.ColumnName = "Percentagem"
            colvarPercentagem.DataType = DbType.Double
            colvarPercentagem.MaxLength = 0
            colvarPercentagem.AutoIncrement = False
            colvarPercentagem.IsNullable = True
            colvarPercentagem.IsPrimaryKey = False
            colvarPercentagem.IsForeignKey = False
            colvarPercentagem.IsReadOnly = False

            schema.Columns.Add(colvarPercentagem)

            ' Column 23 and the last Add, so the collection holds 24 columns and ContaSNCColumn
            ' reads index 23.
            Dim colvarContaSNC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaSNC.ColumnName = "ContaSNC"
            colvarContaSNC.DataType = DbType.AnsiString
            colvarContaSNC.MaxLength = 100
            colvarContaSNC.AutoIncrement = False
            colvarContaSNC.IsNullable = True
            colvarContaSNC.IsPrimaryKey = False
            colvarContaSNC.IsForeignKey = False
            colvarContaSNC.IsReadOnly = False

            schema.Columns.Add(colvarContaSNC)

            ' Assign BaseSchema before registering it, so the shared Schema property sees it from
            ' now on. The provider name must match the one passed when the table object was
            ' created above, or queries by table name look in the wrong provider.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAmortizacoesValores", schema)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so a query can be built before any record has
    ''' been created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query built on the shared schema. The schema is built on demand
        ' through the Schema property if nothing has built it yet.
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    <XmlAttribute("PK_POCEAmortizacoesValores")> _
    Public Property PK_POCEAmortizacoesValores As Integer
        Get
            ' Update assigns this from its key parameter before Save. Insert never sets it and
            ' leaves the key to the database.
            Return GetColumnValue(Of Integer)(Columns.PK_POCEAmortizacoesValores)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_POCEAmortizacoesValores, value)
        End Set
    End Property

    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property FK_POCEAmortizacoes As Integer
        Get
            ' Read as nullable first, because a plain Integer read of a NULL column has no value
            ' to return.
            Dim varFK_POCEAmortizacoes As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes)
            ' NULL and a stored 0 both come back as 0 here. Check FK_POCEAmortizacoesHasValue when
            ' the difference matters.
            If Not varFK_POCEAmortizacoes.HasValue Then Return 0
            Return varFK_POCEAmortizacoes.Value
        End Get
        Set(ByVal value As Integer)
            ' Any Integer assigned here, 0 included, is stored as a value, so after
            ' FK_POCEAmortizacoes = 0 the HasValue property reads True. The way back to NULL is
            ' setting FK_POCEAmortizacoesHasValue to False.
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set
    End Property
    ''' <summary>
    ''' Excluded from XML, so only FK_POCEAmortizacoes is serialized. A NULL is written as 0 and
    ''' comes back as a real 0 after a round trip.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_POCEAmortizacoesHasValue As Boolean
        Get
            ' Does the same nullable read as the getter above, but without the 0 substitution. It
            ' returns True exactly when the column holds a value.
            If Not GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False always stores NULL. Setting True only fills in 0 when the column is
            ' NULL, so an existing value such as 42 is kept.
            Dim ColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes)
            If Not value Then
                ' Nothing is passed as the column value to store NULL. The typed setter above
                ' cannot do this, because its parameter is a non-nullable Integer.
                SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ClPatrimonial")> _
    Public Property ClPatrimonial As String
        Get
            ' String columns are returned as read, with no substitute for NULL, unlike the numeric
            ' and date properties.
            Return GetColumnValue(Of String)(Columns.ClPatrimonial)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ClPatrimonial, value)
        End Set
    End Property

    <XmlAttribute("Valor")> _
    Public Property Valor As Double
        Get
            ' Same rule as the other nullable numbers: NULL reads as 0.0, and ValorHasValue tells
            ' it apart from a stored zero.
            Dim varValor As Double? = GetColumnValue(Of Double?)(Columns.Valor)
            If Not varValor.HasValue Then Return 0
            Return varValor.Value
        End Get
        Set(ByVal value As Double)
            ' Example: a row with Valor NULL reads 0.0 with ValorHasValue False. After Valor = 0.0
            ' it still reads 0.0, but ValorHasValue becomes True and a Save writes 0 instead of
            ' NULL.
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ValorHasValue As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears Valor to NULL. True on a NULL column stores 0.0, and a set value is
            ' left alone.
            Dim ColumnValue As Double? = GetColumnValue(Of Double?)(Columns.Valor)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ContaAmort")> _
    Public Property ContaAmort As String
        Get
            ' Read and written as is, with no NULL substitute, like the other string properties.
            Return GetColumnValue(Of String)(Columns.ContaAmort)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaAmort, value)
        End Set
    End Property

    <XmlAttribute("AmortAnoAnterior")> _
    Public Property AmortAnoAnterior As Double
        Get
            ' NULL reads as 0 here, as it does for Valor. AmortAnoAnteriorHasValue is the test for
            ' NULL.
            Dim varAmortAnoAnterior As Double? = GetColumnValue(Of Double?)(Columns.AmortAnoAnterior)
            If Not varAmortAnoAnterior.HasValue Then Return 0
            Return varAmortAnoAnterior.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AmortAnoAnterior, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AmortAnoAnteriorHasValue As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.AmortAnoAnterior).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Example: with the column NULL, setting True stores 0.0 and the getter keeps
            ' returning 0. With the column at 12.5, setting True leaves 12.5 alone, and setting
            ' False clears it to NULL.
            Dim ColumnValue As Double? = GetColumnValue(Of Double?)(Columns.AmortAnoAnterior)
            If Not value Then
                SetColumnValue(Columns.AmortAnoAnterior, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.AmortAnoAnterior, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AmortMesAnterior")> _
    Public Property AmortMesAnterior As Double
        Get
            ' Same 0-for-NULL read as the other Amort values. AmortMesAnteriorHasValue separates a
            ' stored 0 from NULL.
            Dim varAmortMesAnterior As Double? = GetColumnValue(Of Double?)(Columns.AmortMesAnterior)
            If Not varAmortMesAnterior.HasValue Then Return 0
            Return varAmortMesAnterior.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AmortMesAnterior, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AmortMesAnteriorHasValue As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.AmortMesAnterior).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Follows the pattern of the other HasValue setters: False always clears to NULL, and
            ' True writes 0.0 only over a NULL.
            Dim ColumnValue As Double? = GetColumnValue(Of Double?)(Columns.AmortMesAnterior)
            If Not value Then
                SetColumnValue(Columns.AmortMesAnterior, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.AmortMesAnterior, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AmortMesCorrente")> _
    Public Property AmortMesCorrente As Double
        Get
            ' NULL reads as 0. Check AmortMesCorrenteHasValue before treating a 0 as a stored
            ' amount.
            Dim varAmortMesCorrente As Double? = GetColumnValue(Of Double?)(Columns.AmortMesCorrente)
            If Not varAmortMesCorrente.HasValue Then Return 0
            Return varAmortMesCorrente.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AmortMesCorrente, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AmortMesCorrenteHasValue As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.AmortMesCorrente).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL. True stores 0.0 only when the column is NULL, so a stored amount
            ' survives.
            Dim ColumnValue As Double? = GetColumnValue(Of Double?)(Columns.AmortMesCorrente)
            If Not value Then
                SetColumnValue(Columns.AmortMesCorrente, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.AmortMesCorrente, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CustoAmort")> _
    Public Property CustoAmort As String
        Get
            ' No NULL substitute; a NULL column comes back through GetColumnValue(Of String)
            ' unchanged.
            Return GetColumnValue(Of String)(Columns.CustoAmort)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CustoAmort, value)
        End Set
    End Property

    ''' <summary>
    ''' CodNivel1 to CodNivel5 are five independent string properties with identical bodies. Each is
    ''' bound to its own Columns name, so editing one means checking that the digit matches in the
    ''' attribute, the property name and both Columns references.
    ''' </summary>
    <XmlAttribute("CodNivel1")> _
    Public Property CodNivel1 As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel1)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel1, value)
        End Set
    End Property

    <XmlAttribute("CodNivel2")> _
    Public Property CodNivel2 As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel2)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel2, value)
        End Set
    End Property

    <XmlAttribute("CodNivel3")> _
    Public Property CodNivel3 As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel3)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel3, value)
        End Set
    End Property

    <XmlAttribute("CodNivel4")> _
    Public Property CodNivel4 As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel4)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel4, value)
        End Set
    End Property

    <XmlAttribute("CodNivel5")> _
    Public Property CodNivel5 As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel5)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel5, value)
        End Set
    End Property

    <XmlAttribute("FK_Agrupamento")> _
    Public Property FK_Agrupamento As Integer
        Get
            ' NULL reads as 0, the same value a stored 0 gives. FK_AgrupamentoHasValue is the only
            ' test for NULL.
            Dim varFK_Agrupamento As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Agrupamento)
            If Not varFK_Agrupamento.HasValue Then Return 0
            Return varFK_Agrupamento.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Agrupamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_AgrupamentoHasValue As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Agrupamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL. True writes 0 only over a NULL, so an existing value is kept.
            Dim ColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Agrupamento)
            If Not value Then
                SetColumnValue(Columns.FK_Agrupamento, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.FK_Agrupamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NivelEnsino")> _
    Public Property NivelEnsino As Integer
        Get
            ' NULL reads as 0. NivelEnsinoHasValue tells it apart from a stored 0.
            Dim varNivelEnsino As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
            If Not varNivelEnsino.HasValue Then Return 0
            Return varNivelEnsino.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NivelEnsino, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property NivelEnsinoHasValue As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NivelEnsino).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as the other Integer HasValue setters: False clears, and True fills in 0
            ' only when the column is NULL.
            Dim ColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
            If Not value Then
                SetColumnValue(Columns.NivelEnsino, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.NivelEnsino, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
        Get
            Dim varCreatedOn As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            ' 1 January 1900 stands in for NULL. A stored date equal to it is indistinguishable
            ' here, so use CreatedOnHasValue.
            If Not varCreatedOn.HasValue Then Return New Date(1900, 1, 1)
            Return varCreatedOn.Value
        End Get
        Set(ByVal value As Date)
            ' A Date cannot carry NULL. Assigning Nothing here stores 1 January 0001, the default
            ' Date value, so clearing the column takes CreatedOnHasValue = False.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.CreatedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL. True on a NULL column stores 1 January 1900, the same date the
            ' getter already reported, so CreatedOn reads the same before and after and only
            ' CreatedOnHasValue changes.
            Dim ColumnValue As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            ' Only assigned from what the caller passes to Insert or Update, or by direct
            ' assignment. The user name given to Save is a separate argument.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
        Get
            Dim varModifiedOn As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            ' NULL reads as 1 January 1900, as with CreatedOn. ModifiedOnHasValue tells it apart
            ' from a stored value.
            If Not varModifiedOn.HasValue Then Return New Date(1900, 1, 1)
            Return varModifiedOn.Value
        End Get
        Set(ByVal value As Date)
            ' As with CreatedOn, Nothing becomes 1 January 0001 rather than NULL. Use
            ' ModifiedOnHasValue = False to clear the column.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.ModifiedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL. True only fills in 1 January 1900 when the column is NULL.
            Dim ColumnValue As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            ' A plain string column, read and written without substitution.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("FkInventario")> _
    Public Property FkInventario As Integer
        Get
            ' NULL reads as 0. FkInventarioHasValue is the test for NULL.
            Dim varFkInventario As Integer? = GetColumnValue(Of Integer?)(Columns.FkInventario)
            If Not varFkInventario.HasValue Then Return 0
            Return varFkInventario.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkInventario, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FkInventarioHasValue As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FkInventario).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Example: a NULL column with True assigned becomes 0, and the getter still reads 0. A
            ' column holding 7 stays 7 when True is assigned and becomes NULL when False is
            ' assigned.
            Dim ColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FkInventario)
            If Not value Then
                SetColumnValue(Columns.FkInventario, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.FkInventario, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumInventario")> _
    Public Property NumInventario As Integer
        Get
            ' NULL reads as 0, so a 0 here is ambiguous without NumInventarioHasValue.
            Dim varNumInventario As Integer? = GetColumnValue(Of Integer?)(Columns.NumInventario)
            If Not varNumInventario.HasValue Then Return 0
            Return varNumInventario.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumInventario, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property NumInventarioHasValue As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumInventario).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL. True stores 0 only when the column is NULL.
            Dim ColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumInventario)
            If Not value Then
                SetColumnValue(Columns.NumInventario, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.NumInventario, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Percentagem")> _
    Public Property Percentagem As Double
        Get
            ' NULL reads as 0.0, the same as a stored zero percentage. PercentagemHasValue tells
            ' them apart.
            Dim varPercentagem As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
            If Not varPercentagem.HasValue Then Return 0
            Return varPercentagem.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Percentagem, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property PercentagemHasValue As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Percentagem).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Example: with the column NULL, True stores 0.0. With 25.0 stored, True changes
            ' nothing, and False sets NULL.
            Dim ColumnValue As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
            If Not value Then
                SetColumnValue(Columns.Percentagem, Nothing)
            ElseIf value And Not ColumnValue.HasValue Then
                SetColumnValue(Columns.Percentagem, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ContaSNC")> _
    Public Property ContaSNC As String
        Get
            ' The last column's property. Like the other strings, it returns NULL without
            ' substitution.
            Return GetColumnValue(Of String)(Columns.ContaSNC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaSNC, value)
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Every numeric and date parameter is a value type, so a row inserted through here never has
    ''' NULL in those columns. An absent value arrives as 0 or whatever date the caller passes. Only
    ''' the string columns can be left NULL, by passing Nothing. The key is omitted because the
    ''' database generates it.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_POCEAmortizacoes As Integer, ByVal varClPatrimonial As String, ByVal varValor As Double, ByVal varContaAmort As String, ByVal varAmortAnoAnterior As Double, ByVal varAmortMesAnterior As Double, ByVal varAmortMesCorrente As Double, ByVal varCustoAmort As String, ByVal varCodNivel1 As String, ByVal varCodNivel2 As String, ByVal varCodNivel3 As String, ByVal varCodNivel4 As String, ByVal varCodNivel5 As String, ByVal varFK_Agrupamento As Integer, ByVal varNivelEnsino As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varFkInventario As Integer, ByVal varNumInventario As Integer, ByVal varPercentagem As Double, ByVal varContaSNC As String)
        ' The parameterless constructor runs SetDefaults and MarkNew, so the Save at the end takes
        ' the insert path. Every column except the key is then overwritten from the parameters, in
        ' the same order as the schema.
        Dim item As New D_POCEAmortizacoesValores()

        ' The Integer and Double parameters go through the typed setters, so a caller's 0 lands in
        ' the column as 0, not NULL. The HasValue properties are not used here.
        item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes

        ' A string parameter is stored exactly as given, Nothing included, because the string
        ' setters make no substitution.
        item.ClPatrimonial = varClPatrimonial

        item.Valor = varValor

        item.ContaAmort = varContaAmort

        item.AmortAnoAnterior = varAmortAnoAnterior

        item.AmortMesAnterior = varAmortMesAnterior

        item.AmortMesCorrente = varAmortMesCorrente

        item.CustoAmort = varCustoAmort

        item.CodNivel1 = varCodNivel1

        item.CodNivel2 = varCodNivel2

        item.CodNivel3 = varCodNivel3

        item.CodNivel4 = varCodNivel4

        item.CodNivel5 = varCodNivel5

        item.FK_Agrupamento = varFK_Agrupamento

        item.NivelEnsino = varNivelEnsino

        ' The audit columns are written exactly as passed. Nothing here fills in the current date
        ' or user for CreatedOn, CreatedBy, ModifiedOn or ModifiedBy.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.FkInventario = varFkInventario

        item.NumInventario = varNumInventario

        item.Percentagem = varPercentagem

        item.ContaSNC = varContaSNC

        ' Inside a web request the user name comes from the request's identity. Outside one, for
        ' example in a background thread, it comes from the thread's principal.
        If Not HttpContext.Current Is Nothing Then
            ' The name is handed to Save as the acting user. Insert returns nothing and keeps no
            ' reference to item, so this method does not pass the generated key back to the
            ' caller.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' The instance is never loaded from the database. Every column is assigned from the
    ''' parameters, so the caller must pass the full row: any field it does not mean to change still
    ''' overwrites the stored value, including CreatedOn and CreatedBy.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_POCEAmortizacoesValores As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varClPatrimonial As String, ByVal varValor As Double, ByVal varContaAmort As String, ByVal varAmortAnoAnterior As Double, ByVal varAmortMesAnterior As Double, ByVal varAmortMesCorrente As Double, ByVal varCustoAmort As String, ByVal varCodNivel1 As String, ByVal varCodNivel2 As String, ByVal varCodNivel3 As String, ByVal varCodNivel4 As String, ByVal varCodNivel5 As String, ByVal varFK_Agrupamento As Integer, ByVal varNivelEnsino As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varFkInventario As Integer, ByVal varNumInventario As Integer, ByVal varPercentagem As Double, ByVal varContaSNC As String)
        ' Built with the parameterless constructor, so SetDefaults runs and the object starts
        ' marked new. The assignments below replace every default, and the IsNew line further down
        ' undoes the new flag.
        Dim item As New D_POCEAmortizacoesValores()

        ' The key identifies which row the update touches. A key with no matching row updates
        ' nothing rather than inserting.
        item.PK_POCEAmortizacoesValores = varPK_POCEAmortizacoesValores

        ' Example: a stored row with FK_POCEAmortizacoes NULL, updated through here with 0, ends
        ' up holding 0. The Integer, Double and Date parameters give no way to write NULL to those
        ' columns.
        item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes

        item.ClPatrimonial = varClPatrimonial

        item.Valor = varValor

        item.ContaAmort = varContaAmort

        item.AmortAnoAnterior = varAmortAnoAnterior

        item.AmortMesAnterior = varAmortMesAnterior

        item.AmortMesCorrente = varAmortMesCorrente

        item.CustoAmort = varCustoAmort

        item.CodNivel1 = varCodNivel1

        item.CodNivel2 = varCodNivel2

        item.CodNivel3 = varCodNivel3

        item.CodNivel4 = varCodNivel4

        item.CodNivel5 = varCodNivel5

        item.FK_Agrupamento = varFK_Agrupamento

        item.NivelEnsino = varNivelEnsino

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.FkInventario = varFkInventario

        item.NumInventario = varNumInventario

        item.Percentagem = varPercentagem

        item.ContaSNC = varContaSNC

        ' The new instance was marked as new by its constructor. Clearing IsNew before Save makes
        ' it issue an update on the key instead of an insert.
        item.IsNew = False

        ' Same user name source as in Insert: the request identity when there is a request,
        ' otherwise the thread principal.
        If Not HttpContext.Current Is Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' The index must equal this column's position among the Add calls in GetTableSchema, counting
    ''' from 0.
    ''' </summary>
    Public Shared ReadOnly Property PK_POCEAmortizacoesValoresColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_POCEAmortizacoesColumn() As TableSchema.TableColumn
        Get
            ' Index 1 follows the key, matching the second Add in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ClPatrimonialColumn() As TableSchema.TableColumn
        Get
            ' Each of these reads through Schema, so it builds the schema if nothing has built it
            ' yet. It then returns the TableColumn object that the matching Add call registered.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ContaAmortColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property AmortAnoAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property AmortMesAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property AmortMesCorrenteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CustoAmortColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
        Get
            ' Indexes 9 through 13 run from CodNivel1 to CodNivel5 in step. The index is the
            ' number in the name plus 8; for example, CodNivel3 is index 11.
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AgrupamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 14, FK_Agrupamento, the first Add after the five CodNivel columns.
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 16, the first of four consecutive columns. The typed properties for indexes 16
            ' to 19 must stay in CreatedOn, CreatedBy, ModifiedOn, ModifiedBy order.
            Return Schema.Columns(16)
        End Get
    End Property

    ''' <summary>
    ''' Index 17 is CreatedBy, the eighteenth Add in GetTableSchema. An index off by one would hand
    ''' back a neighbouring column without any error.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
        Get
            ' Index 20, FkInventario, the Add that comes right after ModifiedBy.
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property NumInventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ContaSNCColumn() As TableSchema.TableColumn
        Get
            ' Index 23 is the highest valid index. The schema holds 24 columns, so an index of 24
            ' or more has no column behind it.
            Return Schema.Columns(23)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' These names are the keys that GetColumnValue and SetColumnValue use. Each must equal the
    ''' ColumnName given in GetTableSchema, character for character.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, so this field has to
        ''' stay even though nothing reads it.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are shared fields, so Columns.Valor and the rest are used without creating a
        ''' Columns value. The x field above is the only per-instance member.
        ''' </summary>
        Public Shared PK_POCEAmortizacoesValores As String = "PK_POCEAmortizacoesValores"
        Public Shared FK_POCEAmortizacoes As String = "FK_POCEAmortizacoes"
        Public Shared ClPatrimonial As String = "ClPatrimonial"
        Public Shared Valor As String = "Valor"
        Public Shared ContaAmort As String = "ContaAmort"
        Public Shared AmortAnoAnterior As String = "AmortAnoAnterior"
        Public Shared AmortMesAnterior As String = "AmortMesAnterior"
        Public Shared AmortMesCorrente As String = "AmortMesCorrente"
        Public Shared CustoAmort As String = "CustoAmort"
        Public Shared CodNivel1 As String = "CodNivel1"
        Public Shared CodNivel2 As String = "CodNivel2"
        Public Shared CodNivel3 As String = "CodNivel3"
        Public Shared CodNivel4 As String = "CodNivel4"
        Public Shared CodNivel5 As String = "CodNivel5"
        ''' <summary>
        ''' FK_Agrupamento keeps the underscore and FkInventario does not. Each string mirrors its
        ''' ColumnName exactly, whatever the naming style.
        ''' </summary>
        Public Shared FK_Agrupamento As String = "FK_Agrupamento"
        Public Shared NivelEnsino As String = "NivelEnsino"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FkInventario As String = "FkInventario"
        Public Shared NumInventario As String = "NumInventario"
        Public Shared Percentagem As String = "Percentagem"
        ''' <summary>
        ''' ContaSNC closes the list. The 24 names here correspond one to one, in the same order,
        ''' with the 24 Add calls in GetTableSchema.
        ''' </summary>
        Public Shared ContaSNC As String = "ContaSNC"
    End Structure
#End Region
End Class
End Namespace
