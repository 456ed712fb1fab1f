' Stands in for the generated SubSonic record of table dbo.M_RequisicaoFundosGuias, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_RequisicaoFundosGuias, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_RequisicaoFundosGuias
    Inherits SubSonic.ActiveRecord(Of M_RequisicaoFundosGuias)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Builds the shared schema if needed, applies the column defaults through the base class's
    ''' SetDefaults, then marks the record new so that a later Save inserts a row rather than
    ''' updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults False, neither ForceDefaults nor SetDefaults runs, so the columns
    ''' start with whatever the base class holds; with True, ForceDefaults applies the defaults
    ''' before the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' MarkNew runs on both branches, so this object is always treated as an unsaved row
        ' whatever defaults were chosen.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wraps the base class's SetDefaults so the parameterless and loading constructors share one
    ''' default step.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Defaults are set before LoadByKey so that any column the load does not fill keeps its
    ''' default; MarkNew is not called, so the loaded record keeps the state the load gives it.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column; columnName should be one of the Columns strings below, since
    ''' those are the names given to the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Every constructor calls this first, and the Schema getter calls it when BaseSchema is still
    ''' Nothing, so the table description exists before any column value is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Lazily returns the shared table description; the first caller anywhere triggers
    ''' GetTableSchema, and later callers get the same instance.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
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
        ' The guard makes repeated calls from constructors and from Schema cheap: after the first
        ' pass, nothing below runs again for this type.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_RequisicaoFundosGuias", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts from an empty column collection, so the Columns.Add calls below fix positions
            ' 0 to 8 in exactly the order written.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' The owner name is kept apart from the table name passed to the constructor above,
            ' giving the qualified name dbo.M_RequisicaoFundosGuias.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_RequisicaoFundosGuia As New TableSchema.TableColumn(schemaTable)
            colvarPK_RequisicaoFundosGuia.ColumnName = "PK_RequisicaoFundosGuia"
            colvarPK_RequisicaoFundosGuia.DataType = DbType.Int32
            colvarPK_RequisicaoFundosGuia.MaxLength = 0
            ' AutoIncrement with IsPrimaryKey marks the key as database-generated, so a new record
            ' does not need PK_RequisicaoFundosGuia to be set before it is saved.
            colvarPK_RequisicaoFundosGuia.AutoIncrement = True
            colvarPK_RequisicaoFundosGuia.IsNullable = False
            colvarPK_RequisicaoFundosGuia.IsPrimaryKey = True
            colvarPK_RequisicaoFundosGuia.IsForeignKey = False
            colvarPK_RequisicaoFundosGuia.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_RequisicaoFundosGuia)

            ' Position 1; each Int32 column from here on is nullable, which is why its property
            ' pairs with a HasValue property.
            Dim colvarFK_RequisicaoFundos As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoFundos.ColumnName = "FK_RequisicaoFundos"
            colvarFK_RequisicaoFundos.DataType = DbType.Int32
            colvarFK_RequisicaoFundos.MaxLength = 0
            colvarFK_RequisicaoFundos.AutoIncrement = False
            colvarFK_RequisicaoFundos.IsNullable = True
            colvarFK_RequisicaoFundos.IsPrimaryKey = False
            ' Although the name starts with FK_, the schema records this column as not a foreign
            ' key; the same holds for every FK_ column declared here.
            colvarFK_RequisicaoFundos.IsForeignKey = False
            colvarFK_RequisicaoFundos.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RequisicaoFundos)

            Dim colvarFK_GuiaCompRec As New TableSchema.TableColumn(schemaTable)
            colvarFK_GuiaCompRec.ColumnName = "FK_GuiaCompRec"
            colvarFK_GuiaCompRec.DataType = DbType.Int32
            colvarFK_GuiaCompRec.MaxLength = 0
            colvarFK_GuiaCompRec.AutoIncrement = False
            colvarFK_GuiaCompRec.IsNullable = True
            colvarFK_GuiaCompRec.IsPrimaryKey = False
            colvarFK_GuiaCompRec.IsForeignKey = False
            colvarFK_GuiaCompRec.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_GuiaCompRec)

            Dim colvarFK_GuiaRepSaldos As New TableSchema.TableColumn(schemaTable)
            colvarFK_GuiaRepSaldos.ColumnName = "FK_GuiaRepSaldos"
            colvarFK_GuiaRepSaldos.DataType = DbType.Int32
            colvarFK_GuiaRepSaldos.MaxLength = 0
            colvarFK_GuiaRepSaldos.AutoIncrement = False
            colvarFK_GuiaRepSaldos.IsNullable = True
            colvarFK_GuiaRepSaldos.IsPrimaryKey = False
            colvarFK_GuiaRepSaldos.IsForeignKey = False
            colvarFK_GuiaRepSaldos.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_GuiaRepSaldos)

            ' The two DateTime columns, CreatedOn and ModifiedOn, are nullable and read back as 1
            ' January 1900 when NULL.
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

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' AnsiString with MaxLength 50 describes a non-Unicode text column of up to 50
            ' characters; unlike the value-type columns, it has no HasValue companion.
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

            ' FK_GuiaReceita is added last, at position 8, after the audit columns; moving this
            ' block would shift FK_GuiaReceitaColumn onto a different column.
            Dim colvarFK_GuiaReceita As New TableSchema.TableColumn(schemaTable)
            colvarFK_GuiaReceita.ColumnName = "FK_GuiaReceita"
            colvarFK_GuiaReceita.DataType = DbType.Int32
            colvarFK_GuiaReceita.MaxLength = 0
            colvarFK_GuiaReceita.AutoIncrement = False
            colvarFK_GuiaReceita.IsNullable = True
            colvarFK_GuiaReceita.IsPrimaryKey = False
            colvarFK_GuiaReceita.IsForeignKey = False
            colvarFK_GuiaReceita.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_GuiaReceita)

            ' BaseSchema is assigned only after all nine columns are added, so Schema never hands
            ' out a half-built table.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RequisicaoFundosGuias", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The key is read as a plain Integer, not Integer?, because the schema declares it not
    ''' nullable.
    ''' </summary>
    <XmlAttribute("PK_RequisicaoFundosGuia")> _
    Public Property PK_RequisicaoFundosGuia() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_RequisicaoFundosGuia)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_RequisicaoFundosGuia, value)
        End Set
    End Property

    <XmlAttribute("FK_RequisicaoFundos")> _
    Public Property FK_RequisicaoFundos() As Integer
        Get
            ' The column is read as Integer? so that NULL can be told apart here; the function
            ' itself returns Integer.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
            If my_col_value Is Nothing Then
                ' Returning Nothing from an Integer property yields 0, so a NULL column and a
                ' stored 0 both read as 0; only FK_RequisicaoFundosHasValue tells them apart.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoFundos, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML, so serialized output carries only the
    ''' FK_RequisicaoFundos attribute and writes 0 for a NULL column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RequisicaoFundosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that setting True can leave an existing number
            ' untouched.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
            ' False writes Nothing, clearing the column to NULL whatever it held; a later read of
            ' FK_RequisicaoFundos then gives 0.
            If value = False Then
                SetColumnValue(Columns.FK_RequisicaoFundos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Reached only when True is set on a NULL column: the column becomes 0. If it
                ' already held 42, setting True keeps 42.
                SetColumnValue(Columns.FK_RequisicaoFundos, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-to-0 mapping as FK_RequisicaoFundos; check FK_GuiaCompRecHasValue before trusting
    ''' a 0.
    ''' </summary>
    <XmlAttribute("FK_GuiaCompRec")> _
    Public Property FK_GuiaCompRec() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_GuiaCompRec)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaCompRec, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaCompRecHasValue() As Boolean
        Get
            ' A HasValue getter only checks for NULL and never changes the column.
            If Not GetColumnValue(Of Integer?)(Columns.FK_GuiaCompRec).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_GuiaCompRec)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaCompRec, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_GuiaCompRec, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern again: assigning any Integer, including 0, makes FK_GuiaRepSaldosHasValue True.
    ''' </summary>
    <XmlAttribute("FK_GuiaRepSaldos")> _
    Public Property FK_GuiaRepSaldos() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_GuiaRepSaldos)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaRepSaldos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaRepSaldosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_GuiaRepSaldos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_GuiaRepSaldos)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaRepSaldos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_GuiaRepSaldos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Read as DateTime? so that NULL can be replaced by the fixed date below instead of
            ' DateTime's default of year 1.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If my_col_value Is Nothing Then
                ' NULL maps to 1 January 1900; a real stored value of that same date reads
                ' identically, so CreatedOnHasValue is the only way to tell them apart.
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False stores NULL; setting True on a NULL column stores 1 January 1900, which
    ''' matches what the getter shows for NULL.
    ''' </summary>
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
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' After CreatedOnHasValue = True on a NULL column, CreatedOn still reads 1 January
                ' 1900, but the column is no longer NULL when saved.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Strings need no sentinel: the value comes back exactly as the base class returns it,
            ' with no mapping step in between.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Same 1900 mapping as CreatedOn; the value is read and written only when a caller does so,
    ''' with no automatic stamping in this class.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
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
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as AnsiString of up to 50 characters per the schema above; the setter passes the
    ''' value through unchanged.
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

    ''' <summary>
    ''' Integer property over the last nullable column; a NULL column reads back as 0.
    ''' </summary>
    <XmlAttribute("FK_GuiaReceita")> _
    Public Property FK_GuiaReceita() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaReceita, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaReceitaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a column that already holds a value leaves it as is; only a NULL
            ' column is changed, to 0.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaReceita, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_GuiaReceita, 0)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' These accessors index Schema.Columns by position and go through Schema, so they build the
    ''' table description first if needed; index 0 is the key because it was added first.
    ''' </summary>
    Public Shared ReadOnly Property PK_RequisicaoFundosGuiaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisicaoFundosColumn() As TableSchema.TableColumn
        Get
            ' Index 1 matches the second Columns.Add call, FK_RequisicaoFundos; each index below
            ' follows the same order.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaCompRecColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaRepSaldosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
        Get
            ' Index 8 is the last column added, giving nine positions in all, 0 to 8.
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names as strings, used by every property getter and setter; each must match a
    ''' ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, which this field
        ''' supplies; the Shared strings alone would not.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Passing one of these names to the two-argument constructor loads the row whose column
        ''' holds the given value.
        ''' </summary>
        Public Shared PK_RequisicaoFundosGuia As String = "PK_RequisicaoFundosGuia"
        Public Shared FK_RequisicaoFundos As String = "FK_RequisicaoFundos"
        Public Shared FK_GuiaCompRec As String = "FK_GuiaCompRec"
        Public Shared FK_GuiaRepSaldos As String = "FK_GuiaRepSaldos"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"
    End Structure
#End Region

End Class
End Namespace
