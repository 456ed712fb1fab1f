' Maps one row of the dbo.CybeLio_DocEncargos table, reached through the SubSonicProviderImagens
' data provider, onto a SubSonic ActiveRecord with typed properties. GetTableSchema builds the
' table schema once, on first use, and registers it with that provider. Every constructor, the
' Schema property and CreateQuery go through it, so column metadata exists before any load or
' query. Typed properties read and write column values by the names in the Columns structure,
' turning database nulls into 0 or 1900-01-01, with paired HasValue flags. The shared Insert and
' Update helpers fill a fresh instance and save it under the current user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService

Namespace DALIMAGENS
''' <summary>
''' This is an ActiveRecord class which wraps the CybeLio_DocEncargos table.
''' </summary>
<Serializable()> _
Public Class CybeLio_DocEncargos
    Inherits ActiveRecord(Of CybeLio_DocEncargos)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record. The schema must exist before SetDefaults and MarkNew touch column
    ''' values, and MarkNew flags the record as new so that Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults is called instead of SetDefaults. When it is
    ''' False, neither is called before the record is flagged new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wraps the base SetDefaults so that the parameterless and loading constructors share one
    ''' defaulting step.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Applies defaults first, then LoadByKey fills the record from the row whose primary key is
    ''' keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching columnName to columnValue instead of by key. The schema and defaults are
    ''' set up in the same order as the key-based constructor.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point for schema setup, used by every constructor and by Schema. Repeated calls
    ''' cost little, because GetTableSchema builds only while IsSchemaInitialized is False.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region
#Region "Schema and Query Accessor"

    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Shared members such as the column accessors and CreateQuery can run before any
            ' instance exists, so the schema is built here on demand.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' This guard makes the build run once per type. Later calls reuse BaseSchema.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("CybeLio_DocEncargos", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            ' Columns are added below in a fixed order. The column accessors further down read
            ' them back by index 0 to 8, so any reordering here must be matched there.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_DocEncargos As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPK_DocEncargos.ColumnName = "PK_DocEncargos"
            colvarPK_DocEncargos.DataType = DbType.Int32
            colvarPK_DocEncargos.MaxLength = 0
            ' The database generates this key, which is why Insert never assigns PK_DocEncargos.
            colvarPK_DocEncargos.AutoIncrement = True
            colvarPK_DocEncargos.IsNullable = False
            colvarPK_DocEncargos.IsPrimaryKey = True
            colvarPK_DocEncargos.IsForeignKey = False
            colvarPK_DocEncargos.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_DocEncargos)
            
            Dim colvarFK_Encargo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFK_Encargo.ColumnName = "FK_Encargo"
            colvarFK_Encargo.DataType = DbType.Int32
            colvarFK_Encargo.MaxLength = 0
            colvarFK_Encargo.AutoIncrement = False
            ' FK_Encargo allows nulls, which is why its getter maps null to 0 and why
            ' FK_EncargoHasValue exists. IsForeignKey is False, so no relationship is declared in
            ' this schema.
            colvarFK_Encargo.IsNullable = True
            colvarFK_Encargo.IsPrimaryKey = False
            colvarFK_Encargo.IsForeignKey = False
            colvarFK_Encargo.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Encargo)
            
            Dim colvarDocumento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDocumento.ColumnName = "Documento"
            colvarDocumento.DataType = DbType.Binary
            ' A MaxLength of Integer.MaxValue, the largest Int32, places no practical length limit
            ' on the binary document.
            colvarDocumento.MaxLength = Integer.MaxValue
            colvarDocumento.AutoIncrement = False
            colvarDocumento.IsNullable = True
            colvarDocumento.IsPrimaryKey = False
            colvarDocumento.IsForeignKey = False
            colvarDocumento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDocumento)
            
            Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarNomeFicheiro.ColumnName = "NomeFicheiro"
            ' AnsiString is non-Unicode text, limited here to 255 characters, as is Descricao.
            ' CreatedBy and ModifiedBy are limited to 50.
            colvarNomeFicheiro.DataType = DbType.AnsiString
            colvarNomeFicheiro.MaxLength = 255
            colvarNomeFicheiro.AutoIncrement = False
            colvarNomeFicheiro.IsNullable = True
            colvarNomeFicheiro.IsPrimaryKey = False
            colvarNomeFicheiro.IsForeignKey = False
            colvarNomeFicheiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeFicheiro)
            
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)
            
            ' From here on, the Schema property returns this table without rebuilding it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("CybeLio_DocEncargos", schemaTable)
        End If
    End Sub

#End Region
#Region "Query Accessor"

    ''' <summary>
    ''' Starts a SubSonic Query on this table. Going through Schema guarantees the schema is built
    ''' first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region
#Region "Props"

    <XmlAttribute("PK_DocEncargos")> _
    Public Property PK_DocEncargos() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DocEncargos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DocEncargos, value)
        End Set
    End Property

    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Integer
        Get
            ' Null reads as 0, so a stored 0 and a missing value look the same here. For example,
            ' a row with FK_Encargo NULL returns 0, while FK_EncargoHasValue returns False.
            Dim objColumnValue = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo)
            If Not objColumnValue.HasValue Then
                Return 0
            Else
                Return objColumnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Setting any Integer, including 0, stores a real value. Only FK_EncargoHasValue =
            ' False writes null.
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property

  
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The setter has three cases. False clears the column to null. True on a null column
            ' stores 0. True on a column that already has a value leaves it unchanged. For
            ' example, a null FK_Encargo set to HasValue True then reads back as 0, with HasValue
            ' True.
            Dim canSetValueField As Boolean = (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo) IsNot Nothing)
            If Not value Then
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf value And Not canSetValueField Then
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Documento")> _
    Public Property Documento() As Byte()
        Get
            ' Returns the stored document bytes. Unlike the Integer and DateTime properties, no
            ' placeholder value is substituted here.
            Return GetColumnValue(Of Byte())(Columns.Documento)
        End Get
        Set(ByVal value As Byte())
            SetColumnValue(Columns.Documento, value)
        End Set
    End Property

    <XmlAttribute("NomeFicheiro")> _
    Public Property NomeFicheiro() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeFicheiro)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeFicheiro, value)
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim returnValue As DateTime
            ' A null CreatedOn reads as 1 January 1900 rather than failing. Callers must check
            ' CreatedOnHasValue to tell a real 1900-01-01 from a missing date.
            Dim objColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not objColumnValue.HasValue Then
                returnValue = New DateTime(1900, 1, 1)
            Else
                returnValue = objColumnValue.Value
            End If
            Return returnValue
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

  
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same three cases as FK_EncargoHasValue, with 1900-01-01 as the placeholder. A null
            ' CreatedOn set to True becomes 1900-01-01, which the getter then returns as a real
            ' value.
            Dim canSetValueField As Boolean = (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not canSetValueField Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
            Dim returnValue As DateTime
            ' Same null-to-1900-01-01 mapping as CreatedOn.
            Dim objColumnValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not objColumnValue.HasValue Then
                returnValue = New DateTime(1900, 1, 1)
            Else
                returnValue = objColumnValue.Value
            End If
            Return returnValue
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors CreatedOnHasValue for ModifiedOn: False writes null, and True on a null
            ' column stores 1900-01-01.
            Dim canSetValueField As Boolean = (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not canSetValueField Then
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


    '''<summary>
    '''  Insert an item into the database. You can insert by passing in values, or by setting the 
    '''  properties on an instance of this class and saving it.
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The parameterless constructor flags this instance as new through MarkNew, so the Save
        ' below inserts a row, and the database assigns PK_DocEncargos.
        Dim item As New CybeLio_DocEncargos()

        item.FK_Encargo = varFK_Encargo

        item.Documento = varDocumento

        item.NomeFicheiro = varNomeFicheiro

        item.Descricao = varDescricao

        ' The Integer and DateTime parameters cannot carry null, so rows inserted through this
        ' helper always have FK_Encargo, CreatedOn and ModifiedOn filled.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Save receives the acting user's name. That is the ASP.NET request user when a web
        ' request is in progress, and otherwise the principal attached to the current thread.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    '''  Updates a record, can be used with the Object Query Builder
    '''</summary>
    Public Shared Sub Update(ByVal varPK_DocEncargos As Integer, ByVal varFK_Encargo As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The existing row is not read first. Every value assigned below comes from the
        ' parameters.
        Dim item As New CybeLio_DocEncargos()

        item.PK_DocEncargos = varPK_DocEncargos

        item.FK_Encargo = varFK_Encargo

        item.Documento = varDocumento

        item.NomeFicheiro = varNomeFicheiro

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clearing IsNew, after the constructor's MarkNew, makes Save treat this as the existing
        ' row keyed by varPK_DocEncargos instead of inserting a new one.
        item.IsNew = False
        ' Same user-name choice as Insert: the web request user if there is one, otherwise the
        ' thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Columns Struct"
    ''' <summary>
    ''' Index 0 is the first column added in GetTableSchema. Each accessor in this region depends on
    ''' that insertion order.
    ''' </summary>
    Public Shared ReadOnly Property PK_DocEncargosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DocumentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Index 8 is the last column added, ModifiedBy.
            Return Schema.Columns(8)
        End Get
    End Property


#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings used by the property getters and setters. Each must equal the ColumnName
    ''' set in GetTableSchema for GetColumnValue and SetColumnValue to address the right column.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, which this field
        ''' provides. The column names themselves are Shared.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_DocEncargos As String = "PK_DocEncargos"

        Public Shared FK_Encargo As String = "FK_Encargo"

        Public Shared Documento As String = "Documento"

        Public Shared NomeFicheiro As String = "NomeFicheiro"

        Public Shared Descricao As String = "Descricao"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class
End Namespace
