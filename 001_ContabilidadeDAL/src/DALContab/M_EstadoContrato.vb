' Maps one database table (schema "dbo", eight columns) onto a SubSonic ActiveRecord so that rows
' can be loaded, edited and saved as objects. GetTableSchema builds the column layout once, keeps
' it in the shared BaseSchema and registers it with the named provider. Every constructor and the
' Schema property go through SetSQLProps, so the layout exists before any load, query or
' typed-column lookup. Properties read and write through GetColumnValue/SetColumnValue, keyed by
' the Columns name constants; the three DateTime columns show database nulls as 1900-01-01 and
' have companion HasValue flags. Shared Insert and Update fill a fresh instance and save it under
' the current web or thread identity.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_EstadoContrato table.
''' </summary>
<Serializable()> _
Public Class M_EstadoContrato
    Inherits ActiveRecord(Of M_EstadoContrato)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Order matters here: the schema must exist before defaults are applied, and MarkNew comes
    ''' last so that a later Save issues an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With False the
    ''' record starts with no defaults at all; with True the base class's ForceDefaults is used
    ''' instead. In both cases the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub


    ''' <summary>
    ''' Thin wrapper so that the constructors share a single call point for the base class's
    ''' SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Defaults are set before the load, so the values read from the row overwrite them. The schema
    ''' must be built first because loading needs the column layout.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' columnName is matched against the table's columns, so it should be one of the Columns
    ''' constants, for example Columns.Descricao.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared so that the Schema property and other shared members can trigger schema setup without
    ''' an instance.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily on first access, so CreateQuery and the typed column properties
    ''' work even before any instance has been constructed.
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
    ''' The IsSchemaInitialized guard means the definition is built and registered only once; later
    ''' calls do nothing. The order in which columns are added is significant, because the typed
    ''' column properties read Schema.Columns by position 0 to 7.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tableDef As TableSchema.Table = New TableSchema.Table("M_EstadoContrato", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tableDef.Columns = New TableSchema.TableColumnCollection()
            tableDef.SchemaName = "dbo"
            'columns
            Dim colvarPKEstadoContrato As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarPKEstadoContrato.ColumnName = "PK_EstadoContrato"
            colvarPKEstadoContrato.DataType = DbType.Int32
            colvarPKEstadoContrato.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns
            ' PK_EstadoContrato.
            colvarPKEstadoContrato.AutoIncrement = True
            colvarPKEstadoContrato.IsNullable = False
            colvarPKEstadoContrato.IsPrimaryKey = True
            colvarPKEstadoContrato.IsForeignKey = False
            colvarPKEstadoContrato.IsReadOnly = False
            tableDef.Columns.Add(colvarPKEstadoContrato)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarDescricao.ColumnName = "Descricao"
            ' AnsiString with MaxLength 250 describes a non-Unicode text column; the other text
            ' columns below use the same settings.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 250
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            tableDef.Columns.Add(colvarDescricao)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tableDef.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tableDef.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tableDef.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tableDef.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tableDef.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tableDef.Columns.Add(colvarDeletedBy)

            ' The built definition is kept in the shared BaseSchema, which the Schema property
            ' returns from then on.
            BaseSchema = tableDef
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EstadoContrato", tableDef)
        End If
    End Sub

    Public Shared Function CreateQuery() As Query
        ' Going through Schema rather than BaseSchema makes sure the schema is initialized before
        ' the query is built.
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"
    ''' <summary>
    ''' The XML attribute names match the column names, so serialized records carry the same field
    ''' names as the table.
    ''' </summary>
    <XmlAttribute("PK_EstadoContrato")> _
    Public Property PK_EstadoContrato() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_EstadoContrato)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EstadoContrato, value)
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

    ''' <summary>
    ''' A database null reads as 1900-01-01, so this getter alone cannot tell a null apart from that
    ''' date; use CreatedOnHasValue for that. The setter always stores a non-null value.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not storedValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = storedValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML. Setting False stores null. Setting True fills in 1900-01-01 only when the
    ''' column is currently null, so a null becomes 1900-01-01 and an existing date stays untouched.
    ''' </summary>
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
            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not currentValue.HasValue Then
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

    ''' <summary>
    ''' Same null-to-1900-01-01 mapping as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not storedValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = storedValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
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
            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not currentValue.HasValue Then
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
    ''' Same null-to-1900-01-01 mapping as CreatedOn.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not storedValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = storedValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as CreatedOnHasValue, applied to DeletedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not currentValue.HasValue Then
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
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Shared string constants name each column and serve as the keys passed to GetColumnValue and
    ''' SetColumnValue. The field x exists because a Visual Basic Structure must declare at least
    ''' one instance member.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_EstadoContrato As String = "PK_EstadoContrato"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"


    End Structure
#End Region

#Region "Shared Insert"
    ''' <summary>
    ''' The constructor marks the item new, so Save inserts a row. Because the date parameters are
    ''' plain DateTime, all three date columns always receive a value; this method cannot store
    ''' nulls.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, _
    ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)

        Dim item As New M_EstadoContrato()
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The save is attributed to the web request's user when there is an HTTP context, and
        ' otherwise to the thread's current principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If


    End Sub

#End Region

#Region "Shared Update"
    ''' <summary>
    ''' Builds the record without reading the row first and overwrites every column, so callers must
    ''' pass the current values for any fields they do not mean to change.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EstadoContrato As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, _
    ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New M_EstadoContrato()
        item.PK_EstadoContrato = varPK_EstadoContrato
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Without this step, the MarkNew in the constructor would make Save insert a new row
        ' instead of updating the row with this key.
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
    ''' Each typed column property returns the column at its position in GetTableSchema, so
    ''' reordering the column definitions there changes which column these properties return.
    ''' </summary>
    Public Shared ReadOnly Property PK_EstadoContratoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

#End Region
End Class
End Namespace
