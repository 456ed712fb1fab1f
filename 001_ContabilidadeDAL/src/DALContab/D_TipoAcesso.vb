' Maps the dbo D_TipoAcesso table, reached through the SubSonicProviderContabilidade provider,
' onto an ActiveRecord, so each instance holds one row of nine columns keyed by an auto-increment
' integer. The table schema is built only once, on first use. It is then stored as the shared
' BaseSchema and registered with the provider, and every constructor makes sure it exists before
' touching column values. Typed properties read and write values by the names held in the Columns
' structure, while the shared column accessors fetch schema columns by their position in the order
' they were added. Nullable date columns appear as plain DateTime with a matching HasValue flag,
' and the shared Insert and Update helpers fill a fresh instance and save it under the current
' user's identity name.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGenerator
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_TipoAcesso table.
''' </summary>
<Serializable()> _
Partial Public Class D_TipoAcesso
    Inherits ActiveRecord(Of D_TipoAcesso)
#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Creates a blank record with SetDefaults applied and marks it new, so a later Save inserts a
    ''' row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, column defaults come from ForceDefaults instead of
    ''' SetDefaults; when False, neither default routine runs, yet the record is still marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Shared by the parameterless, key and column constructors so each applies SetDefaults the
    ''' same way before loading or marking new.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Applies defaults first and then loads the row whose primary key equals keyID, so loaded
    ''' values overwrite the defaults; MarkNew is not called on this path.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Works like the key constructor, but loads the row where columnName matches columnValue;
    ''' columnName should be one of the names in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Hides the base SetSQLProps with a call that builds this table's schema; every constructor
    ''' runs it first so that column lookups by name succeed.
    ''' </summary>
    Protected Overloads Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region


#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
    ''' typed column accessors work even before any instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' This guard makes the build run once; later calls, including the one in every
        ' constructor, skip the whole block.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_TipoAcesso", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKTipoAcesso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The primary key is assigned by the database (AutoIncrement), so Insert never sets
            ' it, and Update must supply it to identify the row.
            colvarPKTipoAcesso.ColumnName = "PK_TipoAcesso"
            colvarPKTipoAcesso.DataType = DbType.Int32
            colvarPKTipoAcesso.MaxLength = 0
            colvarPKTipoAcesso.AutoIncrement = True
            colvarPKTipoAcesso.IsNullable = False
            colvarPKTipoAcesso.IsPrimaryKey = True
            colvarPKTipoAcesso.IsForeignKey = False
            colvarPKTipoAcesso.IsReadOnly = False

            ' Columns are added in a fixed order, from PK_TipoAcesso at index 0 to DeletedBy at
            ' index 8, and the typed column accessors depend on that order.
            schema.Columns.Add(colvarPKTipoAcesso)

            Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigo.ColumnName = "Codigo"
            colvarCodigo.DataType = DbType.AnsiString
            ' MaxLength is the character limit for the AnsiString columns: 150 here, 255 for
            ' Descricao and 250 for each By column, while the date and integer columns use 0.
            colvarCodigo.MaxLength = 150
            colvarCodigo.AutoIncrement = False
            colvarCodigo.IsNullable = True
            colvarCodigo.IsPrimaryKey = False
            colvarCodigo.IsForeignKey = False
            colvarCodigo.IsReadOnly = False

            schema.Columns.Add(colvarCodigo)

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

            ' Storing the schema in BaseSchema is what lets the Schema property stop calling
            ' SetSQLProps on later reads.
            BaseSchema = schema
            ' Registers the schema under the table name with the provider, so lookups by that name
            ' through the provider find it.
            Providers("SubSonicProviderContabilidade").AddSchema("D_TipoAcesso", schema)
        End If
    End Sub
#End Region

#Region " Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query over this table; going through Schema builds the schema first if
    ''' needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' Each property gets and sets its column by the name held in Columns, and XmlAttribute
    ''' serializes it as an attribute of the same name.
    ''' </summary>
    <XmlAttribute("PK_TipoAcesso")> _
    Public Property PK_TipoAcesso As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_TipoAcesso)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_TipoAcesso, value)
        End Set
    End Property
    <XmlAttribute("Codigo")> _
    Public Property Codigo As String
        Get
            Return GetColumnValue(Of String)(Columns.Codigo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Codigo, value)
        End Set
    End Property
    <XmlAttribute("Descricao")> _
    Public Property Descricao As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
    ''' <summary>
    ''' The date columns are nullable in the database but exposed as DateTime, so a null reads back
    ''' as 1 January 1900; use CreatedOnHasValue to tell a stored value from that placeholder.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            Dim ret As DateTime
            Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' For example, a row with CreatedOn null returns New DateTime(1900, 1, 1), while any
            ' stored date passes through unchanged.
            If Not tempValue.HasValue Then
                ret = New DateTime(1900, 1, 1)
            Else
                ret = tempValue.Value
            End If
            Return ret
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Left out of XML; it reports whether the column currently holds a non-null value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to null. Setting True on a null column stores 1
            ' January 1900, so the getter keeps returning the same date but the flag now reads
            ' True. Setting True on a column that already has a value changes nothing.
            Dim columnNullableDateTime As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not columnNullableDateTime.HasValue Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    ''' <summary>
    ''' ModifiedOn follows the same null-to-1900 mapping as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            Dim ret As DateTime
            Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not tempValue.HasValue Then
                ret = New DateTime(1900, 1, 1)
            Else
                ret = tempValue.Value
            End If
            Return ret
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same flag rules as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim columnNullableDateTime As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not columnNullableDateTime.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    ''' <summary>
    ''' DeletedOn follows the same null-to-1900 mapping as CreatedOn.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
        Get
            Dim ret As DateTime
            Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not tempValue.HasValue Then
                ret = New DateTime(1900, 1, 1)
            Else
                ret = tempValue.Value
            End If
            Return ret
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same flag rules as CreatedOnHasValue, applied to DeletedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim columnNullableDateTime As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not columnNullableDateTime.HasValue Then
                SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

    ' No foreign keys defined

    Public Shared Sub Insert(ByVal varCodigo As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a new record from the arguments. Because the date parameters are non-nullable
        ' DateTime, all three date columns are written with whatever value is passed and are never
        ' null through this path.
        Dim item As New D_TipoAcesso()
        item.Codigo = varCodigo
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Save receives a user name: the web request's user when code runs inside an HTTP request,
        ' otherwise the name of the thread's current principal.
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes every column of the row identified by varPK_TipoAcesso. Nothing is loaded first, so
    ''' every value, including the Created and Deleted fields, is replaced with the arguments.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_TipoAcesso As Integer, ByVal varCodigo As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New D_TipoAcesso()
        item.PK_TipoAcesso = varPK_TipoAcesso
        item.Codigo = varCodigo
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Marking the record as not new makes Save update the row with the given key rather than
        ' insert a new one.
        item.IsNew = False
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region " Typed Columns "
    ''' <summary>
    ''' Each accessor fetches its column by position, so the index must match the Add order in
    ''' GetTableSchema: 0 is PK_TipoAcesso and 8 is DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_TipoAcessoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

#End Region
#Region " Columns Struct"
    ''' <summary>
    ''' Column names held as shared strings for the properties; each must match the ColumnName set
    ''' in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A VB Structure needs at least one instance member, and this field provides it without
        ''' holding any data.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_TipoAcesso As String = "PK_TipoAcesso"
        Public Shared Codigo As String = "Codigo"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure
#End Region
End Class
End Namespace
