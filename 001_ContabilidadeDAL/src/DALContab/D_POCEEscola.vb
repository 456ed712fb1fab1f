' Maps one row of the D_POCEEscola table to an object through SubSonic's ActiveRecord base,
' holding an identity key, four nullable integers, two strings and creation and modification audit
' columns. Every constructor first calls SetSQLProps, which builds the table schema once and
' registers it with the SubSonicProviderContabilidade provider, and the Schema property,
' CreateQuery and the column accessors all read that shared schema. The typed properties read and
' write columns through GetColumnValue and SetColumnValue, keyed by the names in the Columns
' structure. They report database nulls as 0 or 1 January 1900 and expose a paired HasValue flag
' for each nullable non-string column. The shared Insert and Update methods build an item from
' flat arguments and save it under the current identity name.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization


Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEEscola table.
''' </summary>
<Serializable()> _
Public Class D_POCEEscola
    Inherits ActiveRecord(Of D_POCEEscola)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Builds an unsaved record in a fixed order: schema setup, then SetDefaults through
    ''' InitSetDefaults, then MarkNew so that a later Save treats the record as an insert.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        Me.InitSetDefaults()
        Me.MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults: when useDatabaseDefaults is True it calls ForceDefaults instead, and when
    ''' it is False the record is only marked new, with no defaults applied.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            Me.ForceDefaults()
        End If
        Me.MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        Me.SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value; defaults are set first and are then overwritten
    ''' by whatever LoadByKey reads.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        Me.InitSetDefaults()
        Me.LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by a single column match; columnName should be one of the names in the Columns
    ''' structure so that it matches a column in the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        Me.InitSetDefaults()
        Me.LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called at the start of every constructor and by Schema; GetTableSchema checks
    ''' IsSchemaInitialized, so the schema is built at most once however often this runs.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema Accessor"
    ''' <summary>
    ''' Lazily builds the shared schema on first access, so shared members such as CreateQuery and
    ''' the column accessors work before any instance has been constructed.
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
    ''' Builds the in-memory description of the table, adding eleven columns in a fixed order. The
    ''' index-based accessors depend on that order, from PK_PoceEscolaColumn at index 0 to
    ''' ModifiedByColumn at index 10, so inserting or reordering a column here shifts every accessor
    ''' after it.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_POCEEscola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPkPoceEscola As New TableSchema.TableColumn(schemaTable)
            colvarPkPoceEscola.ColumnName = "PK_PoceEscola"
            colvarPkPoceEscola.DataType = DbType.Int32
            colvarPkPoceEscola.MaxLength = 0
            ' The only non-nullable column, flagged as an auto-increment primary key; Insert never
            ' sets it, while Update sets it to pick the row to change.
            colvarPkPoceEscola.AutoIncrement = True
            colvarPkPoceEscola.IsNullable = False
            colvarPkPoceEscola.IsPrimaryKey = True
            colvarPkPoceEscola.IsForeignKey = False
            colvarPkPoceEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarPkPoceEscola)

            Dim colvarFkEscolaAgrupamento As New TableSchema.TableColumn(schemaTable)
            colvarFkEscolaAgrupamento.ColumnName = "FK_EscolaAgrupamento"
            colvarFkEscolaAgrupamento.DataType = DbType.Int32
            colvarFkEscolaAgrupamento.MaxLength = 0
            colvarFkEscolaAgrupamento.AutoIncrement = False
            colvarFkEscolaAgrupamento.IsNullable = True
            colvarFkEscolaAgrupamento.IsPrimaryKey = False
            ' Although the column name suggests a relation, the schema marks it as neither a
            ' foreign key nor non-nullable.
            colvarFkEscolaAgrupamento.IsForeignKey = False
            colvarFkEscolaAgrupamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarFkEscolaAgrupamento)

            Dim colvarAnoLetivo As New TableSchema.TableColumn(schemaTable)
            colvarAnoLetivo.ColumnName = "AnoLetivo"
            colvarAnoLetivo.DataType = DbType.Int32
            colvarAnoLetivo.MaxLength = 0
            colvarAnoLetivo.AutoIncrement = False
            colvarAnoLetivo.IsNullable = True
            colvarAnoLetivo.IsPrimaryKey = False
            colvarAnoLetivo.IsForeignKey = False
            colvarAnoLetivo.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoLetivo)

            Dim colvarNivelEnsino As New TableSchema.TableColumn(schemaTable)
            colvarNivelEnsino.ColumnName = "NivelEnsino"
            colvarNivelEnsino.DataType = DbType.Int32
            colvarNivelEnsino.MaxLength = 0
            colvarNivelEnsino.AutoIncrement = False
            colvarNivelEnsino.IsNullable = True
            colvarNivelEnsino.IsPrimaryKey = False
            colvarNivelEnsino.IsForeignKey = False
            colvarNivelEnsino.IsReadOnly = False
            schemaTable.Columns.Add(colvarNivelEnsino)

            Dim colvarCodigoEscola As New TableSchema.TableColumn(schemaTable)
            colvarCodigoEscola.ColumnName = "CodigoEscola"
            colvarCodigoEscola.DataType = DbType.Int32
            colvarCodigoEscola.MaxLength = 0
            colvarCodigoEscola.AutoIncrement = False
            colvarCodigoEscola.IsNullable = True
            colvarCodigoEscola.IsPrimaryKey = False
            colvarCodigoEscola.IsForeignKey = False
            colvarCodigoEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoEscola)

            Dim colvarCodigoPOCEscola As New TableSchema.TableColumn(schemaTable)
            colvarCodigoPOCEscola.ColumnName = "CodigoPOCEscola"
            ' AnsiString with MaxLength 50 declares a non-Unicode string column of at most 50
            ' characters; NomeEscola, CreatedBy and ModifiedBy below use 100.
            colvarCodigoPOCEscola.DataType = DbType.AnsiString
            colvarCodigoPOCEscola.MaxLength = 50
            colvarCodigoPOCEscola.AutoIncrement = False
            colvarCodigoPOCEscola.IsNullable = True
            colvarCodigoPOCEscola.IsPrimaryKey = False
            colvarCodigoPOCEscola.IsForeignKey = False
            colvarCodigoPOCEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoPOCEscola)

            Dim colvarNomeEscola As New TableSchema.TableColumn(schemaTable)
            colvarNomeEscola.ColumnName = "NomeEscola"
            colvarNomeEscola.DataType = DbType.AnsiString
            colvarNomeEscola.MaxLength = 100
            colvarNomeEscola.AutoIncrement = False
            colvarNomeEscola.IsNullable = True
            colvarNomeEscola.IsPrimaryKey = False
            colvarNomeEscola.IsForeignKey = False
            colvarNomeEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeEscola)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn and ModifiedOn are nullable DateTime columns; their properties report a
            ' null as 1 January 1900.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' Assigning BaseSchema is what makes the Schema property return this table from now
            ' on.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEEscola", schemaTable)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a new Query over this table on each call; going through Schema rather than
    ''' BaseSchema guarantees that the schema has been built first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_PoceEscola")> _
    Public Property PK_PoceEscola() As Integer
        Get
            ' The key is read as a plain Integer with no null handling, unlike the nullable
            ' integer columns below.
            Return GetColumnValue(Of Integer)(Columns.PK_PoceEscola)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceEscola, value)
        End Set
    End Property

    <XmlAttribute("FK_EscolaAgrupamento")> _
    Public Property FK_EscolaAgrupamento() As Integer
        Get
            ' The column is nullable, so it is read as Integer? and a null is reported as 0;
            ' FK_EscolaAgrupamentoHasValue tells a stored 0 apart from a null.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EscolaAgrupamento)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores an integer; null can only be written through
            ' FK_EscolaAgrupamentoHasValue.
            SetColumnValue(Columns.FK_EscolaAgrupamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [FK_EscolaAgrupamentoHasValue]() As Boolean
        Get
            ' True whenever the column holds any value, including 0.
            Return If(GetColumnValue(Of Integer?)(Columns.FK_EscolaAgrupamento) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes null. Setting True writes 0 only when the column is null and
            ' leaves an existing value unchanged, so a stored 5 stays 5.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EscolaAgrupamento)
            If Not value Then
                Me.SetColumnValue(Columns.FK_EscolaAgrupamento, Nothing)
            ElseIf value And Not prop.HasValue Then
                Me.SetColumnValue(Columns.FK_EscolaAgrupamento, 0)
            End If
        End Set
    End Property
    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo() As Integer
        Get
            ' Same null-to-0 rule as FK_EscolaAgrupamento; AnoLetivoHasValue distinguishes a
            ' stored 0 from a null.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoLetivo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [AnoLetivoHasValue]() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.AnoLetivo) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to null; setting True on a null column stores 0, and
            ' on a non-null column does nothing.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
            If Not value Then
                Me.SetColumnValue(Columns.AnoLetivo, Nothing)
            ElseIf value And Not prop.HasValue Then
                Me.SetColumnValue(Columns.AnoLetivo, 0)
            End If
        End Set
    End Property
    <XmlAttribute("NivelEnsino")> _
    Public Property NivelEnsino() As Integer
        Get
            ' A null NivelEnsino is reported as 0; NivelEnsinoHasValue separates that case from a
            ' stored 0.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NivelEnsino, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [NivelEnsinoHasValue]() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.NivelEnsino) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' False writes null; True writes 0 only when the column is currently null.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
            If Not value Then
                Me.SetColumnValue(Columns.NivelEnsino, Nothing)
            ElseIf value And Not prop.HasValue Then
                Me.SetColumnValue(Columns.NivelEnsino, 0)
            End If
        End Set
    End Property
    <XmlAttribute("CodigoEscola")> _
    Public Property CodigoEscola() As Integer
        Get
            ' A null CodigoEscola is reported as 0; CodigoEscolaHasValue separates that case from
            ' a stored 0.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoEscola)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodigoEscola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [CodigoEscolaHasValue]() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.CodigoEscola) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' False writes null; True writes 0 only when the column is currently null.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoEscola)
            If Not value Then
                Me.SetColumnValue(Columns.CodigoEscola, Nothing)
            ElseIf value And Not prop.HasValue Then
                Me.SetColumnValue(Columns.CodigoEscola, 0)
            End If
        End Set
    End Property
    <XmlAttribute("CodigoPOCEscola")> _
    Public Property CodigoPOCEscola() As String
        Get
            ' String columns have no HasValue pair; the getter returns whatever GetColumnValue
            ' gives for the column, with no substitution.
            Return GetColumnValue(Of String)(Columns.CodigoPOCEscola)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCEscola, value)
        End Set
    End Property
    <XmlAttribute("NomeEscola")> _
    Public Property NomeEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeEscola)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeEscola, value)
        End Set
    End Property
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            ' A null CreatedOn is reported as 1 January 1900, so a stored 1900-01-01 and a null
            ' look the same here; CreatedOnHasValue tells them apart.
            Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not prop.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores 1 January 1900, the same placeholder the getter
            ' returns, and a date already present is kept; setting False writes null.
            Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                Me.SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
                Me.SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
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
            Dim result As DateTime
            ' A null ModifiedOn is reported as 1 January 1900; ModifiedOnHasValue distinguishes a
            ' real null.
            Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not prop.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores 1 January 1900 and keeps an existing date;
            ' setting False writes null.
            Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                Me.SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
                Me.SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_EscolaAgrupamento As Integer, ByVal varAnoLetivo As Integer, ByVal varNivelEnsino As Integer, ByVal varCodigoEscola As Integer, _
ByVal varCodigoPOCEscola As String, ByVal varNomeEscola As String, ByVal varCreatedOn As DateTime, _
ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Uses the parameterless constructor, so the item is marked new and Save performs an
        ' insert.
        Dim item As New D_POCEEscola()

        ' Every nullable column is assigned through its Integer or DateTime setter, so the
        ' inserted row has values rather than nulls in those columns; a 0 argument is stored as 0.
        item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento
        item.AnoLetivo = varAnoLetivo
        item.NivelEnsino = varNivelEnsino
        item.CodigoEscola = varCodigoEscola
        item.CodigoPOCEscola = varCodigoPOCEscola
        item.NomeEscola = varNomeEscola
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy


        ' Outside a web request HttpContext.Current is Nothing, so the current thread's principal
        ' supplies the identity name passed to Save.
        If Not HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub


    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceEscola As Integer, ByVal varFK_EscolaAgrupamento As Integer, ByVal varAnoLetivo As Integer, ByVal varNivelEnsino As Integer, ByVal varCodigoEscola As Integer, _
ByVal varCodigoPOCEscola As String, ByVal varNomeEscola As String, ByVal varCreatedOn As DateTime, _
ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The row is not read from the database first; every column is overwritten with the
        ' arguments, so callers must pass all current values, including CreatedOn and CreatedBy,
        ' to keep them.
        Dim item As New D_POCEEscola()

        item.PK_PoceEscola = varPK_PoceEscola
        item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento
        item.AnoLetivo = varAnoLetivo
        item.NivelEnsino = varNivelEnsino
        item.CodigoEscola = varCodigoEscola
        item.CodigoPOCEscola = varCodigoPOCEscola
        item.NomeEscola = varNomeEscola
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy


        ' Clearing IsNew makes Save update the row whose key is varPK_PoceEscola instead of
        ' inserting a new one.
        item.IsNew = False

        ' Same choice of identity name as in Insert: the web request's user when there is a
        ' request, otherwise the thread principal.
        If Not HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_PoceEscolaColumn() As TableSchema.TableColumn
        Get
            ' Index 0 relies on PK_PoceEscola being the first column added in GetTableSchema; each
            ' accessor below takes the next index in that order.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property FK_EscolaAgrupamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property CodigoPOCEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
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
            ' Index 10 is the last of the eleven columns added in GetTableSchema.
            Return Schema.Columns(10)
        End Get
    End Property
    ''' <summary>
    ''' Holds the column names that the properties pass to GetColumnValue and SetColumnValue; each
    ''' string must equal a ColumnName set in GetTableSchema, or reads and writes will not reach
    ''' that column.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_PoceEscola As String = "PK_PoceEscola"
        Public Shared FK_EscolaAgrupamento As String = "FK_EscolaAgrupamento"
        Public Shared AnoLetivo As String = "AnoLetivo"
        Public Shared NivelEnsino As String = "NivelEnsino"
        Public Shared CodigoEscola As String = "CodigoEscola"
        Public Shared CodigoPOCEscola As String = "CodigoPOCEscola"
        Public Shared NomeEscola As String = "NomeEscola"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region


End Class
End Namespace
