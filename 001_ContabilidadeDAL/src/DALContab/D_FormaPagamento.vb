' Maps one row of the dbo.D_FormaPagamento table onto a SubSonic ActiveRecord with typed
' properties, and adds shared helpers to insert or update a row in one call. Every constructor
' first makes sure the shared table schema exists. The schema is built once, stored in BaseSchema
' and registered with the "SubSonicProviderContabilidade" provider, so queries and column lookups
' depend on it. Nullable columns read back as placeholder values (0 or 1 Jan 1900), and a
' companion *HasValue property tells a real value from a database NULL. The Columns name constants
' and the index-based *Column accessors must stay in step with the order in which GetTableSchema
' adds columns.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_FormaPagamento table.
	''' </summary>
	<Serializable()> _
	Public Class D_FormaPagamento
		Inherits ActiveRecord(Of D_FormaPagamento)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Blank record for insertion. SetDefaults fills column defaults and MarkNew flags the
		''' record so Save inserts rather than updates.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False, no defaults are applied at all, which differs from
		''' the parameterless constructor. When it is True, ForceDefaults applies the column
		''' defaults.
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
		''' Loads an existing row by primary key. Defaults are set first, so they remain in place if
		''' the load finds no row.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row matching a single column = value condition. columnName should be one of
		''' the Columns constants.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Lazy access to the shared schema. The first read builds it through SetSQLProps if no
		''' constructor has run yet.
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
			' The IsSchemaInitialized guard keeps the schema from being rebuilt and registered
			' again with the provider on every construction.
			If Not IsSchemaInitialized Then
			'Schema declaration
				Dim schema As New TableSchema.Table("D_FormaPagamento", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_FormaPagamento As New TableSchema.TableColumn(schema)
				colvarPK_FormaPagamento.ColumnName = "PK_FormaPagamento"
				colvarPK_FormaPagamento.DataType = DbType.Int32
				colvarPK_FormaPagamento.MaxLength = 0
				' The key is an identity column, so the database assigns its value on insert.
				colvarPK_FormaPagamento.AutoIncrement = True
				colvarPK_FormaPagamento.IsNullable = False
				colvarPK_FormaPagamento.IsPrimaryKey = True
				colvarPK_FormaPagamento.IsForeignKey = False
				colvarPK_FormaPagamento.IsReadOnly = False
				
				schema.Columns.Add(colvarPK_FormaPagamento)
				
				Dim colvarTipo As New TableSchema.TableColumn(schema)
				colvarTipo.ColumnName = "Tipo"
				colvarTipo.DataType = DbType.Int32
				colvarTipo.MaxLength = 0
				colvarTipo.AutoIncrement = False
				colvarTipo.IsNullable = True
				colvarTipo.IsPrimaryKey = False
				colvarTipo.IsForeignKey = False
				colvarTipo.IsReadOnly = False
				
				schema.Columns.Add(colvarTipo)
				
				Dim colvarSigla As New TableSchema.TableColumn(schema)
				colvarSigla.ColumnName = "Sigla"
				colvarSigla.DataType = DbType.AnsiString
				colvarSigla.MaxLength = 50
				colvarSigla.AutoIncrement = False
				colvarSigla.IsNullable = True
				colvarSigla.IsPrimaryKey = False
				colvarSigla.IsForeignKey = False
				colvarSigla.IsReadOnly = False
				
				schema.Columns.Add(colvarSigla)
				
				Dim colvarDescricao As New TableSchema.TableColumn(schema)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				
				schema.Columns.Add(colvarDescricao)
				
				Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
				schema.Columns.Add(colvarModifiedBy)
				
				' Stores the schema for Schema and the typed column accessors. It is then
				' registered with the named provider under the table name, so queries built from
				' the table name can resolve it.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_FormaPagamento",schema)
			End If
		End Sub
		
		''' <summary>
		''' Starts a SubSonic Query over this table. Reading Schema here makes sure the schema
		''' exists before the query is built.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("PK_FormaPagamento")> _
		Public Property PK_FormaPagamento() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FormaPagamento)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_FormaPagamento, value)
			End Set
		End Property
		
		<XmlAttribute("Tipo")> _
		Public Property Tipo() As Integer
			Get
				' A NULL Tipo reads as 0, which looks the same as a stored 0. Use TipoHasValue to
				' tell them apart.
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Tipo)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Tipo, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property TipoHasValue() As Boolean
			Get
			 ' True only when the column holds a non-NULL value, independent of the 0 placeholder
			 ' returned by Tipo.
			 Return (Not GetColumnValue(Of System.Nullable(Of Integer))(Columns.Tipo) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
			 Dim o As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Tipo)
			  ' Setting False writes NULL. Setting True on a NULL column writes 0. Setting True on
			  ' a column that already has a value leaves it unchanged.
			  If Not value Then
			   SetColumnValue(Columns.Tipo, Nothing)
			  ElseIf value And Not o.HasValue Then
			   SetColumnValue(Columns.Tipo, 0)
			  End If
			End Set
		End Property
		
		<XmlAttribute("Sigla")> _
		Public Property Sigla() As String
			Get
				Return GetColumnValue(Of String)(Columns.Sigla)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Sigla, value)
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
		Public Property CreatedOn() As Date
			Get
				Dim result As Date
				' A NULL CreatedOn reads as 1 Jan 1900 rather than raising an error. Callers must
				' check CreatedOnHasValue to detect NULL.
				Dim prop As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
				If Not prop.HasValue Then
					result = New Date(1900, 1, 1)
				Else
					result = prop.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
			 Return (Not GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
			 ' Setting False writes NULL. Setting True on a NULL column stores the 1 Jan 1900
			 ' placeholder. An existing date is kept.
			 Dim o As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
			  If Not value Then
			   SetColumnValue(Columns.CreatedOn, Nothing)
			  ElseIf value And Not o.HasValue Then
			   SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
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
		Public Property ModifiedOn() As Date
			Get
				Dim result As Date
				Dim prop As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
				If Not prop.HasValue Then
					result = New Date(1900, 1, 1)
				Else
					result = prop.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
			 Return (Not GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
			 ' Same rules as CreatedOnHasValue: False clears to NULL, and True fills only a NULL
			 ' column with 1 Jan 1900.
			 Dim o As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
			  If Not value Then
			   SetColumnValue(Columns.ModifiedOn, Nothing)
			  ElseIf value And Not o.HasValue Then
			   SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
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
		
		#Region "PrimaryKey Methods"
		
		#End Region
		
		'---------------------------------------------------------
	'---------------------------------------------------------
		'------- BEGIN CUSTOM CODE --------
		'---------------------------------------------------------
	Public Shared Sub Insert(ByVal varTipo As Integer,ByVal varSigla As String,ByVal varDescricao As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
		' The new record is marked new by its constructor, so Save issues an insert. Every column
		' except the identity key is set from the arguments, including the audit fields.
		Dim item As New D_FormaPagamento()
		
		item.Tipo = varTipo
		
		item.Sigla = varSigla
		
		item.Descricao = varDescricao
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
	
		' The user name passed to Save comes from the web request's user when one exists. Outside
		' ASP.NET it falls back to the current thread principal.
		If Not System.Web.HttpContext.Current Is Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub
	
	''' <summary>
	''' Builds a fresh record instead of loading the row. All non-key columns are overwritten with
	''' the arguments, so callers must pass the current values of any fields they do not intend to
	''' change.
	''' </summary>
	Public Shared Sub Update(ByVal varPK_FormaPagamento As Integer,ByVal varTipo As Integer,ByVal varSigla As String,ByVal varDescricao As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
		Dim item As New D_FormaPagamento()
		item.PK_FormaPagamento = varPK_FormaPagamento
		item.Tipo = varTipo
		
		item.Sigla = varSigla
		
		item.Descricao = varDescricao
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		
		' Clearing IsNew makes Save treat the record as existing and update the row identified by
		' PK_FormaPagamento instead of inserting a new one.
		item.IsNew= False
		If Not System.Web.HttpContext.Current Is Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub
	
	
		'---------------------------------------------------------
	'---------------------------------------------------------
		'------- END CUSTOM CODE --------
		'---------------------------------------------------------
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Each accessor reads Schema.Columns by position. The indexes 0–7 follow the order of the
		''' Add calls in GetTableSchema, so reordering those calls changes what each accessor
		''' returns.
		''' </summary>
		Public Shared ReadOnly Property PK_FormaPagamentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property SiglaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Column-name constants for use in queries and in GetColumnValue and SetColumnValue. Each
		''' string must equal the ColumnName set in GetTableSchema.
		''' </summary>
		Public Structure Columns
		    
			''' <summary>
			''' A Visual Basic structure must declare at least one instance member; only the Shared
			''' fields below are meant to be used.
			''' </summary>
			Dim x As Integer
			Public Shared PK_FormaPagamento As String = "PK_FormaPagamento"
			Public Shared Tipo As String = "Tipo"
			Public Shared Sigla As String = "Sigla"
			Public Shared Descricao As String = "Descricao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			
		End Structure
		#End Region
	End Class
End Namespace
