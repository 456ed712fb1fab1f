' Maps the dbo table M_GrupoDespesaAluno, reached through the SubSonicProviderContabilidade
' provider, to a SubSonic active record holding an integer key, a description and created,
' modified and deleted audit columns. Every constructor first calls SetSQLProps, which builds the
' table schema once and registers it with the provider, then either marks a new record or loads an
' existing one by key or by column value. Typed properties read and write row values by the names
' in the Columns structure. Date getters return 1900-01-01 for a null column, and companion
' HasValue properties report or change whether the column is null. The shared Insert and Update
' methods fill a record from parameters and save it under the current web or thread user's name,
' while the typed column accessors pick schema columns by position, so they depend on the order
' GetTableSchema adds them.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
<Serializable()> _
Public Class M_GrupoDespesaAluno
    Inherits ActiveRecord(Of M_GrupoDespesaAluno)
    
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' The schema is built first, then SetDefaults applies column defaults, and MarkNew flags the
    ''' record so that Save inserts it rather than updating.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Passing True applies ForceDefaults. Passing False applies no defaults at all, because this
    ''' path never calls InitSetDefaults. Either way the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' The schema must exist before LoadByKey, which needs it to know the table and key column to
    ''' query.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the record whose named column equals columnValue; the column name should match one of
    ''' the Columns constants.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
    
    ''' <summary>
    ''' Called by every constructor and lazily by Schema, so the schema is in place before any
    ''' column is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    
    ''' <summary>
    ''' Lazy accessor: when BaseSchema is still Nothing, for example when a shared member is used
    ''' before any instance exists, the schema is built here first.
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
    ''' The IsSchemaInitialized check keeps the schema from being built and registered a second
    ''' time.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_GrupoDespesaAluno", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKGrupoDespesaAluno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKGrupoDespesaAluno.ColumnName = "PK_GrupoDespesaAluno"
            colvarPKGrupoDespesaAluno.DataType = DbType.Int32
            colvarPKGrupoDespesaAluno.MaxLength = 0
            ' The database assigns the key value, which is why Insert never sets
            ' PK_GrupoDespesaAluno.
            colvarPKGrupoDespesaAluno.AutoIncrement = True
            colvarPKGrupoDespesaAluno.IsNullable = False
            colvarPKGrupoDespesaAluno.IsPrimaryKey = True
            colvarPKGrupoDespesaAluno.IsForeignKey = False
            colvarPKGrupoDespesaAluno.IsReadOnly = False
            schema.Columns.Add(colvarPKGrupoDespesaAluno)
            
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            ' Descricao allows up to 255 characters, while the user-name audit columns below allow
            ' 250.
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
            
            ' Storing BaseSchema is what the Schema getter tests, so later calls return this
            ' instance instead of building again. Registering it with the provider lets queries on
            ' this table name find it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_GrupoDespesaAluno", schema)
        End If
    End Sub
    
    ''' <summary>
    ''' Going through Schema rather than BaseSchema makes sure the schema is built before the query
    ''' is created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
    
#End Region
    
#Region "Props"
    
    ''' <summary>
    ''' XmlAttribute serializes each column as an attribute named after the database column.
    ''' </summary>
    <XmlAttribute("PK_GrupoDespesaAluno")> _
    Public Property PK_GrupoDespesaAluno() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GrupoDespesaAluno)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_GrupoDespesaAluno, value)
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
            Dim result = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' A null column comes back as the sentinel 1900-01-01, so a stored 1900-01-01 and a
            ' null look the same here. Use CreatedOnHasValue to tell them apart.
            Return If(result.HasValue, result, New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps this helper out of serialization; it only reports or changes whether
    ''' CreatedOn is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes null. Setting True on a null column stores 1900-01-01. Setting
            ' True when a date is already present leaves that date unchanged.
            Dim colValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not colValue.HasValue Then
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
            Dim result = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Same null-to-1900-01-01 rule as CreatedOn; ModifiedOnHasValue distinguishes a real
            ' null.
            Return If(result.HasValue, result, New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as CreatedOnHasValue: False clears the column, and True fills it with
            ' 1900-01-01 only when it is null.
            Dim colValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not colValue.HasValue Then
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
    
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            ' Same null-to-1900-01-01 rule as CreatedOn; DeletedOnHasValue distinguishes a real
            ' null.
            Return If(result.HasValue, result, New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as CreatedOnHasValue: False clears the column, and True fills it with
            ' 1900-01-01 only when it is null.
            Dim colValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not colValue.HasValue Then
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
    
#Region "ForeignKey Properties"
    
#End Region
    
#Region "Many To Many Helpers"
    
#End Region
    
#Region "ObjectDataSource support"
    
    
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor applies defaults and marks the item new, so Save performs
        ' an insert. Because the dates arrive as non-nullable DateTime, this path cannot store a
        ' null date; passing 1900-01-01 stores that date as a real value.
        Dim item As New M_GrupoDespesaAluno()
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        
        ' Inside a web request the saving user is the request's identity; otherwise, as in a batch
        ' or service process, the thread principal's name is used.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_GrupoDespesaAluno As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The record is built in memory rather than loaded, so every column, including CreatedOn
        ' and CreatedBy, is overwritten with the passed values, and the key picks the row to
        ' change.
        Dim item As New M_GrupoDespesaAluno()
        
        item.PK_GrupoDespesaAluno = varPK_GrupoDespesaAluno
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' Clearing IsNew after the default constructor marked the item new makes Save issue an
        ' update for this key instead of an insert.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
#Region "Typed Columns"
    
    
    ''' <summary>
    ''' The index must match the order of Columns.Add in GetTableSchema. Reordering those calls
    ''' silently returns the wrong column here.
    ''' </summary>
    Public Shared ReadOnly Property PK_GrupoDespesaAlunoColumn() As TableSchema.TableColumn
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
    
#Region "Columns Struct"
    ''' <summary>
    ''' Shared column-name constants used by the property getters and setters. The unused instance
    ''' field x is there because a Visual Basic Structure must declare at least one instance member
    ''' variable or event.
    ''' </summary>
    Public Structure Columns
         Dim x As Integer
        Public Shared PK_GrupoDespesaAluno As String = "PK_GrupoDespesaAluno"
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
