' Maps one row of the D_FolioDuodecimos table to an object and back through SubSonic's
' ActiveRecord base. A shared column schema is built on first use and registered with the
' "SubSonicProviderContabilidade" provider. Typed properties read and write column values by the
' names held in Columns, and Save persists them. Every constructor first makes sure the schema
' exists, then either applies defaults and marks the record new, or loads an existing row by key
' or by a column match. Nullable numeric and date columns appear as plain values with a companion
' HasValue flag, so a null can only be seen through that flag, and the typed column accessors
' depend on the order in which columns are added to the schema.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_FolioDuodecimos table.
''' </summary>
<Serializable()> _
Public Class D_FolioDuodecimos
    Inherits ActiveRecord(Of D_FolioDuodecimos)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Path for a brand-new row. The schema is set up first so the columns exist before defaults
    ''' are applied. MarkNew comes last, so a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults. With True, ForceDefaults
    ''' is called instead; with False, the record is marked new with no defaults applied at all.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value after defaults are set. MarkNew is not called
    ''' here, so the record keeps the state that LoadByKey leaves it in.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching one column to a value. Pass a name from the Columns structure so it
    ''' matches a ColumnName in the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Only forwards to GetTableSchema. Every constructor calls it before touching any column
    ''' value, and Schema calls it while BaseSchema is still empty.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' The first read builds and registers the schema, and later reads return the cached
    ''' BaseSchema. This lets shared members such as CreateQuery and the typed column properties
    ''' work before any instance has been created.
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
    ''' Builds the column list once per type, guarded by IsSchemaInitialized. The order of the
    ''' schema.Columns.Add calls fixes each column's index, and the Typed Columns region reads those
    ''' by position: 0 for PK_FolioDuodecimo through 9 for ModifiedBy. Inserting or reordering a
    ''' column here shifts every later index.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_FolioDuodecimos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPkFolioDuodecimo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Identity key: AutoIncrement marks the value as generated by the database. For that
            ' reason Insert never assigns it, while Update must set it to choose the row to
            ' change.
            colvarPkFolioDuodecimo.ColumnName = "PK_FolioDuodecimo"
            colvarPkFolioDuodecimo.DataType = DbType.Int32
            colvarPkFolioDuodecimo.MaxLength = 0
            colvarPkFolioDuodecimo.AutoIncrement = True
            colvarPkFolioDuodecimo.IsNullable = False
            colvarPkFolioDuodecimo.IsPrimaryKey = True
            colvarPkFolioDuodecimo.IsForeignKey = False
            colvarPkFolioDuodecimo.IsReadOnly = False

            schema.Columns.Add(colvarPkFolioDuodecimo)

            Dim colvarFkFolio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkFolio.ColumnName = "FK_Folio"
            colvarFkFolio.DataType = DbType.Int32
            colvarFkFolio.MaxLength = 0
            colvarFkFolio.AutoIncrement = False
            colvarFkFolio.IsNullable = True
            colvarFkFolio.IsPrimaryKey = False
            ' FK_Folio is not declared a foreign key here, so the schema carries no relation to
            ' another table for it.
            colvarFkFolio.IsForeignKey = False
            colvarFkFolio.IsReadOnly = False

            schema.Columns.Add(colvarFkFolio)

            Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipo.ColumnName = "Tipo"
            colvarTipo.DataType = DbType.Int32
            colvarTipo.MaxLength = 0
            colvarTipo.AutoIncrement = False
            colvarTipo.IsNullable = True
            colvarTipo.IsPrimaryKey = False
            colvarTipo.IsForeignKey = False
            colvarTipo.IsReadOnly = False

            schema.Columns.Add(colvarTipo)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            ' MaxLength caps Descricao at 255 characters in the schema; CreatedBy and ModifiedBy
            ' below are capped at 50.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            ' Valor is stored as a Double, so amounts are binary floating point: for example, 0.1
            ' + 0.2 yields 0.30000000000000004 rather than exactly 0.3.
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False

            schema.Columns.Add(colvarValor)

            Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarData.ColumnName = "Data"
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = False
            colvarData.IsNullable = True
            colvarData.IsPrimaryKey = False
            colvarData.IsForeignKey = False
            colvarData.IsReadOnly = False

            schema.Columns.Add(colvarData)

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
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)


            ' BaseSchema is assigned before provider registration so that later Schema reads find
            ' it cached. AddSchema files the schema under the table name with the named provider.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_FolioDuodecimos", schema)
        End If
    End Sub

    ''' <summary>
    ''' Reading Schema here triggers the lazy schema setup, so a query can be built before any
    ''' record is constructed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_FolioDuodecimo")> _
    Public Property PK_FolioDuodecimo() As Integer
        Get
            ' The key column is declared non-nullable, so it is read as a plain Integer with no
            ' HasValue companion.
            Return GetColumnValue(Of Integer)(Columns.PK_FolioDuodecimo)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_FolioDuodecimo, value)
        End Set
    End Property

    <XmlAttribute("FK_Folio")> _
    Public Property FK_Folio() As Integer
        Get
            ' A null FK_Folio reads as 0, so a stored 0 and a null look identical here. Check
            ' FK_FolioHasValue to tell them apart.
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Folio)
            If ret.HasValue Then
                Return ret.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Folio, value)
        End Set
    End Property


    <XmlIgnore()> _
    Public Property FK_FolioHasValue() As Boolean
        Get
            ' True whenever the stored value is non-null, including when that value is 0.
            If Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Folio) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            'Setting to true, but already set to true
            Dim nullable = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Folio)
            ' Setting False stores null. Setting True on a null column stores 0. Setting True when
            ' a value is already present changes nothing, so a stored 7 stays 7.
            If Not value Then
                SetColumnValue(Columns.FK_Folio, Nothing)
            ElseIf value And Not nullable.HasValue Then
                SetColumnValue(Columns.FK_Folio, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Tipo")> _
    Public Property Tipo() As Integer
        Get
            ' Same null-to-0 mapping as FK_Folio; use TipoHasValue to detect a real null.
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Tipo)
            If ret.HasValue Then
                Return ret.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Tipo, value)
        End Set
    End Property


    <XmlIgnore()> _
    Public Property TipoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Nullable(Of Integer))(Columns.Tipo) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            'Setting to true, but already set to true
            Dim nullable = GetColumnValue(Of Nullable(Of Integer))(Columns.Tipo)
            ' False clears Tipo to null; True only fills a null with 0 and keeps any existing
            ' value.
            If Not value Then
                SetColumnValue(Columns.Tipo, Nothing)
            ElseIf value And Not nullable.HasValue Then
                SetColumnValue(Columns.Tipo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            ' Reference-typed columns have no HasValue companion; the getter returns whatever
            ' GetColumnValue yields for the column.
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            ' A null Valor reads as 0.0. ValorHasValue tells a stored zero apart from a null.
            Dim ret As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
            If ret.HasValue Then
                Return ret.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property


    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Nullable(Of Double))(Columns.Valor) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            'Setting to true, but already set to true
            Dim nullable = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
            ' False stores null in Valor; True replaces only a null, and it replaces it with 0.
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And Not nullable.HasValue Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            ' A null Data reads as the fixed sentinel date built below, not DateTime.MinValue.
            ' Compare with DataHasValue rather than against the sentinel.
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
            If ret.HasValue Then
                Return ret.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.Data, value)
        End Set
    End Property


    <XmlIgnore()> _
    Public Property DataHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            'Setting to true, but already set to true
            Dim nullable = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
            ' True on a null Data stores that same sentinel. Afterwards the getter returns exactly
            ' what it returned while null, but the column is no longer null.
            If Not value Then
                SetColumnValue(Columns.Data, Nothing)
            ElseIf value And Not nullable.HasValue Then
                SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Same sentinel mapping as Data: a null CreatedOn reads as the fixed date below.
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If ret.HasValue Then
                Return ret.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property


    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            'Setting to true, but already set to true
            Dim nullable = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' True fills a null CreatedOn with the same sentinel date the getter returns; False
            ' stores null.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not nullable.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain pass-through with no HasValue companion, like Descricao.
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
            ' A null ModifiedOn reads as the same sentinel date used by Data and CreatedOn.
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If ret.HasValue Then
                Return ret.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property


    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            'Setting to true, but already set to true
            Dim nullable = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' False stores null; True fills only a null ModifiedOn with the sentinel and leaves
            ' any real timestamp in place.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not nullable.HasValue Then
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

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "Methods"

    'no foreign key tables defined (0)

    'no ManyToMany tables defined (0)

#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Insert for ObjectDataSource-style callers. The parameterless constructor applies defaults
    ''' and marks the record new. Every column except the key is then assigned, so each nullable
    ''' numeric and date column is written as non-null, and the key comes from the database.
    ''' </summary>
    Public Shared Sub Insert(varFK_Folio As Integer, varTipo As Integer, varDescricao As String, varValor As Double, varData As Date, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String)
        Dim item As New D_FolioDuodecimos()

        item.FK_Folio = varFK_Folio

        item.Tipo = varTipo

        item.Descricao = varDescricao

        item.Valor = varValor

        item.Data = varData

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Save receives the current user's name. It comes from the web request when an HttpContext
        ' exists, and otherwise from the thread's principal, as in console or service code.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

    ''' <summary>
    ''' Overwrites an existing row without loading it first. Every column, including CreatedOn and
    ''' CreatedBy, is replaced by the arguments, so callers must pass back the original creation
    ''' values to keep them.
    ''' </summary>
    Public Shared Sub Update(varPK_FolioDuodecimo As Integer, varFK_Folio As Integer, varTipo As Integer, varDescricao As String, varValor As Double, varData As Date, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String)
        Dim item As New D_FolioDuodecimos()

        item.PK_FolioDuodecimo = varPK_FolioDuodecimo

        item.FK_Folio = varFK_Folio

        item.Tipo = varTipo

        item.Descricao = varDescricao

        item.Valor = varValor

        item.Data = varData

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clearing IsNew makes Save update the row whose key is varPK_FolioDuodecimo instead of
        ' inserting a new one.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Positional lookup: index 0 is the first column added in GetTableSchema, and each accessor
    ''' below relies on that same order.
    ''' </summary>
    Public Shared ReadOnly Property PK_FolioDuodecimoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Index 9 is the last column added, ModifiedBy. A new column appended in GetTableSchema would
    ''' take index 10.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings. The property getters and setters use them, and
    ''' they can be passed to LoadByParam or queries. Each must match a ColumnName set in
    ''' GetTableSchema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, which this field
        ''' provides; nothing in the class reads it.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_FolioDuodecimo As String = "PK_FolioDuodecimo"
        Public Shared FK_Folio As String = "FK_Folio"
        Public Shared Tipo As String = "Tipo"
        Public Shared Descricao As String = "Descricao"
        Public Shared Valor As String = "Valor"
        Public Shared Data As String = "Data"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class
End Namespace
