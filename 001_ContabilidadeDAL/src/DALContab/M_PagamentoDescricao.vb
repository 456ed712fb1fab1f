' Maps the dbo.M_PagamentoDescricao table of the SubSonicProviderContabilidade provider onto a
' SubSonic ActiveRecord with eight columns: an auto-increment integer key, a description and six
' nullable audit fields. GetTableSchema builds the column schema once, stores it in BaseSchema and
' registers it with the provider. Every constructor, the Schema accessor and CreateQuery go
' through that step first. The typed properties read and write column values by the names held in
' Columns, while the shared ...Column properties fetch the same columns by position. Shared Insert
' and Update build a fresh instance and save it under the name of the current web or thread
' identity.
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
'''<summary>
''' An ActiveRecord class wrapping the M_PagamentoDescricao table in the Contabilidade Database
'''</summary>
<Serializable()> _
Partial Public Class M_PagamentoDescricao
    Inherits ActiveRecord(Of M_PagamentoDescricao)
    
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Builds an empty record ready for insertion. The schema must exist before defaults are set,
    ''' and MarkNew comes last so that a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls InitSetDefaults. When
    ''' useDatabaseDefaults is False no defaults are applied at all, and when True ForceDefaults is
    ''' used instead.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        MyBase.New()
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    Private Sub InitSetDefaults()
        SetDefaults
    End Sub
    
    ''' <summary>
    ''' Loads an existing row by its primary key value once the schema is ready. Unlike the two
    ''' constructors above, it makes no MarkNew call.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        MyBase.New()
        SetSQLProps
        InitSetDefaults
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads the row matching one column value; columnName is expected to be one of the names in
    ''' Columns, such as Columns.Descricao.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        MyBase.New()
        SetSQLProps
        InitSetDefaults
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' This runs on every construction, but GetTableSchema does the real work only the first time.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
    
#Region "Schema Accessor"
    ''' <summary>
    ''' Builds the schema lazily when a shared member is reached before any record has been
    ''' constructed, so CreateQuery and the ...Column properties can be used on their own.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps
            End If
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' The IsSchemaInitialized guard means the column list is built and registered once, not on
    ''' every construction.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_PagamentoDescricao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKPagamentoDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKPagamentoDescricao.ColumnName = "PK_PagamentoDescricao"
            colvarPKPagamentoDescricao.DataType = DbType.Int32
            colvarPKPagamentoDescricao.MaxLength = 0
            ' The database generates the key, so Insert below never assigns it.
            colvarPKPagamentoDescricao.AutoIncrement = true
            colvarPKPagamentoDescricao.IsNullable = false
            colvarPKPagamentoDescricao.IsPrimaryKey = true
            colvarPKPagamentoDescricao.IsForeignKey = false
            colvarPKPagamentoDescricao.IsReadOnly = false
            schema.Columns.Add(colvarPKPagamentoDescricao)
            
            ' AnsiString with MaxLength 250 describes non-Unicode text of up to 250 characters.
            ' The three ...By columns use the same shape.
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 250
            colvarDescricao.AutoIncrement = false
            colvarDescricao.IsNullable = true
            colvarDescricao.IsPrimaryKey = false
            colvarDescricao.IsForeignKey = false
            colvarDescricao.IsReadOnly = false
            schema.Columns.Add(colvarDescricao)
            
            ' All six audit columns are nullable, which is why the date properties below read them
            ' as Nullable(Of DateTime).
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            schema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            schema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            schema.Columns.Add(colvarModifiedBy)
            
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = false
            colvarDeletedOn.IsNullable = true
            colvarDeletedOn.IsPrimaryKey = false
            colvarDeletedOn.IsForeignKey = false
            colvarDeletedOn.IsReadOnly = false
            schema.Columns.Add(colvarDeletedOn)
            
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = false
            colvarDeletedBy.IsNullable = true
            colvarDeletedBy.IsPrimaryKey = false
            colvarDeletedBy.IsForeignKey = false
            colvarDeletedBy.IsReadOnly = false
            schema.Columns.Add(colvarDeletedBy)
            
            ' BaseSchema is assigned before the provider registration, and Schema returns it from
            ' here on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_PagamentoDescricao",schema)
        End If
    End Sub
    
#End Region
    
#Region "Query Accessor"
    ''' <summary>
    ''' Starts an unfiltered query on this table. It goes through Schema, so it works before any
    ''' record exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Columns Struct"
    Public Structure Columns
        
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and x exists only
        ''' for that; callers use the shared name strings below.
        ''' </summary>
        Dim x As Integer
        
        ''' <summary>
        ''' These strings must match the ColumnName values set in GetTableSchema, because
        ''' GetColumnValue and SetColumnValue look columns up by them.
        ''' </summary>
        Public Shared PK_PagamentoDescricao As String = "PK_PagamentoDescricao"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        
        
    End Structure
#End Region
    
#Region "Properties"
    
    <XmlAttribute("PK_PagamentoDescricao")> _
    Public Property PK_PagamentoDescricao() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_PagamentoDescricao)
        End Get
        Set(ByVal value As Integer)
            ' Setting the key by hand is what Update relies on to target an existing row.
            SetColumnValue(Columns.PK_PagamentoDescricao, value)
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
            Dim result As DateTime
            ' A NULL in the column comes back as 1 January 1900 rather than Nothing, because the
            ' property type is a plain DateTime. Callers who must tell a real 1900-01-01 from a
            ' missing date should check CreatedOnHasValue.
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not storedValue.HasValue Then
                result = New DateTime(1900,1,1)
            Else
                result = storedValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            ' Any DateTime given here, 1900-01-01 included, is stored as a real value. To write
            ' NULL, set CreatedOnHasValue to False instead.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Excluded from XML because it only mirrors whether CreatedOn is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) 
            ' False clears the column to NULL. True writes 1900-01-01 only when the column is
            ' currently null, so an existing date is left untouched.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else If value And Not currentValue.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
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
            ' Same null handling as CreatedOn: a NULL ModifiedOn reads as 1900-01-01, and
            ' ModifiedOnHasValue tells the two apart.
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not storedValue.HasValue Then
                result = New DateTime(1900,1,1)
            Else
                result = storedValue.Value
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
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) 
            ' Same rules as CreatedOnHasValue: False writes NULL, and True sets 1900-01-01 only
            ' over a null.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else If value And Not currentValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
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
    
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            ' Same null handling as CreatedOn: a NULL DeletedOn reads as 1900-01-01, and
            ' DeletedOnHasValue tells the two apart.
            Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not storedValue.HasValue Then
                result = New DateTime(1900,1,1)
            Else
                result = storedValue.Value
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
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) 
            ' Same rules as CreatedOnHasValue: False writes NULL, and True sets 1900-01-01 only
            ' over a null.
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else If value And Not currentValue.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900,1,1))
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
    
    
#Region "Methods"
    
#Region "Insert Method"
    
    ''' <summary>
    ''' Every date argument is a plain DateTime assigned through the setters, so a row inserted this
    ''' way never has NULL in CreatedOn, ModifiedOn or DeletedOn.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor marks the item as new, so Save below performs an insert.
        Dim item As M_PagamentoDescricao = New M_PagamentoDescricao()
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        
        
        ' Save is given the current web user's name when an ASP.NET context exists, otherwise the
        ' thread principal's name, as the user making the change.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
        
    End Sub
#End Region
    
#Region "Update Method"
    
    ''' <summary>
    ''' Writes every column of the row keyed by varPK_PagamentoDescricao from the supplied values,
    ''' without reading the row first. Any field the caller passes with a default value overwrites
    ''' what was stored.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PagamentoDescricao As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As M_PagamentoDescricao = New M_PagamentoDescricao()
        
        item.PK_PagamentoDescricao = varPK_PagamentoDescricao
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' Clearing IsNew after construction turns the Save below into an update keyed on
        ' PK_PagamentoDescricao instead of an insert.
        item.IsNew = false
        
        
        
        ' Chooses the saving user's name the same way as Insert.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
    
#End Region
    
#Region "Shared Columns"
    
    ''' <summary>
    ''' Index 0 is valid only because the key column is added first in GetTableSchema. The indexes 0
    ''' to 7 of these properties follow that Add order exactly.
    ''' </summary>
    Public Shared ReadOnly Property PK_PagamentoDescricaoColumn() As TableSchema.TableColumn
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
            ' Index 7 is the last of the eight columns added; adding or reordering columns in
            ' GetTableSchema shifts all of these.
            Return Schema.Columns(7)
        End Get
    End Property
    
#End Region
    
End Class
End Namespace
