' Maps the dbo.P_ProdutoClEc table as a SubSonic active record. A static table schema is built
' once and registered with the SubSonicProviderContabilidade provider. Each typed property reads
' and writes its column through the base class, keyed by the names in the nested Columns
' structure. Nullable integer and date columns are exposed as plain values that substitute a
' placeholder for null, each paired with a HasValue flag. The shared Insert and Update methods
' fill a record from their arguments and save it under the current user's name.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
#Region "Table Struct"
<Serializable()> _
Public Class P_ProdutoClEc
	Inherits SubSonic.ActiveRecord(Of P_ProdutoClEc)
#Region ".ctors and Default Settings"
	
	''' <summary>
	''' Builds the schema first so column access works, then applies code defaults, then flags the
	''' record as unsaved so that Save inserts it.
	''' </summary>
	Public Sub New()
	  SetSQLProps
	  InitSetDefaults
	  MarkNew
	End Sub
	
	''' <summary>
	''' With True, defaults come from ForceDefaults instead of SetDefaults; with False, no defaults
	''' are applied at all, but the record is still marked new.
	''' </summary>
	Public Sub New(ByVal useDatabaseDefaults As Boolean)
		SetSQLProps
		If useDatabaseDefaults Then
			ForceDefaults
		End If
		MarkNew
	End Sub
	
	Private Sub InitSetDefaults()
		SetDefaults
	End Sub

	''' <summary>
	''' Defaults are applied before LoadByKey, so the load runs over a defaulted record; MarkNew is
	''' not called on this path.
	''' </summary>
	Public Sub New(ByVal keyID As Object)
		SetSQLProps
		InitSetDefaults
		LoadByKey(keyID)
	End Sub
	
	''' <summary>
	''' Loads the record whose column named columnName equals columnValue, after the same schema and
	''' default setup as the key constructor.
	''' </summary>
	Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps
		InitSetDefaults
		LoadByParam(columnName,columnValue)
	End Sub
	
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub
	
#End Region
	
#Region "Schema and Query Accessor"
	''' <summary>
	''' Rebuilds through SetSQLProps while BaseSchema is still Nothing, so shared members such as
	''' CreateQuery and the column properties work before any instance exists.
	''' </summary>
	Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
		Get
			If BaseSchema Is Nothing Then
				SetSQLProps
			End If
			Return BaseSchema
		End Get
	End Property
	
	''' <summary>
	''' Guarded by IsSchemaInitialized so the table definition is built and registered once, not on
	''' every constructor call.
	''' </summary>
	Private Shared Sub GetTableSchema()
		If Not IsSchemaInitialized Then
			'Schema declaration
			Dim tblSchema As TableSchema.Table = New TableSchema.Table("P_ProdutoClEc", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			' The order of the Columns.Add calls below fixes the indexes used by the column
			' properties further down: PK_ProdutoClEc is 0 and ModifiedBy is 6. Inserting or
			' reordering a column here shifts all of them.
			tblSchema.Columns = New TableSchema.TableColumnCollection()
			tblSchema.SchemaName = "dbo"
			'columns
			
			Dim colvarPK_ProdutoClEc As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarPK_ProdutoClEc.ColumnName = "PK_ProdutoClEc"
			colvarPK_ProdutoClEc.DataType = DbType.Int32
			colvarPK_ProdutoClEc.MaxLength = 0
			' The key is an identity column, which is why Insert never assigns PK_ProdutoClEc and
			' leaves the value to the database.
			colvarPK_ProdutoClEc.AutoIncrement = True
			colvarPK_ProdutoClEc.IsNullable = False
			colvarPK_ProdutoClEc.IsPrimaryKey = True
			colvarPK_ProdutoClEc.IsForeignKey = False
			colvarPK_ProdutoClEc.IsReadOnly = False
			tblSchema.Columns.Add(colvarPK_ProdutoClEc)
			
			Dim colvarFK_Produto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFK_Produto.ColumnName = "FK_Produto"
			colvarFK_Produto.DataType = DbType.Int32
			colvarFK_Produto.MaxLength = 0
			colvarFK_Produto.AutoIncrement = False
			' Both foreign-key columns allow null and are not flagged as foreign keys in this
			' schema.
			colvarFK_Produto.IsNullable = True
			colvarFK_Produto.IsPrimaryKey = False
			colvarFK_Produto.IsForeignKey = False
			colvarFK_Produto.IsReadOnly = False
			tblSchema.Columns.Add(colvarFK_Produto)
			
			Dim colvarFK_Classificacao_Economica As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFK_Classificacao_Economica.ColumnName = "FK_Classificacao_Economica"
			colvarFK_Classificacao_Economica.DataType = DbType.Int32
			colvarFK_Classificacao_Economica.MaxLength = 0
			colvarFK_Classificacao_Economica.AutoIncrement = False
			colvarFK_Classificacao_Economica.IsNullable = True
			colvarFK_Classificacao_Economica.IsPrimaryKey = False
			colvarFK_Classificacao_Economica.IsForeignKey = False
			colvarFK_Classificacao_Economica.IsReadOnly = False
			tblSchema.Columns.Add(colvarFK_Classificacao_Economica)
			
			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedOn.ColumnName = "CreatedOn"
			colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = False
			colvarCreatedOn.IsNullable = True
			colvarCreatedOn.IsPrimaryKey = False
			colvarCreatedOn.IsForeignKey = False
			colvarCreatedOn.IsReadOnly = False
			tblSchema.Columns.Add(colvarCreatedOn)
			
			Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedBy.ColumnName = "CreatedBy"
			colvarCreatedBy.DataType = DbType.AnsiString
			' Non-Unicode text of at most 50 characters; the same limit applies to ModifiedBy.
			colvarCreatedBy.MaxLength = 50
			colvarCreatedBy.AutoIncrement = False
			colvarCreatedBy.IsNullable = True
			colvarCreatedBy.IsPrimaryKey = False
			colvarCreatedBy.IsForeignKey = False
			colvarCreatedBy.IsReadOnly = False
			tblSchema.Columns.Add(colvarCreatedBy)
			
			Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedOn.ColumnName = "ModifiedOn"
			colvarModifiedOn.DataType = DbType.DateTime
			colvarModifiedOn.MaxLength = 0
			colvarModifiedOn.AutoIncrement = False
			colvarModifiedOn.IsNullable = True
			colvarModifiedOn.IsPrimaryKey = False
			colvarModifiedOn.IsForeignKey = False
			colvarModifiedOn.IsReadOnly = False
			tblSchema.Columns.Add(colvarModifiedOn)
			
			Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedBy.ColumnName = "ModifiedBy"
			colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 50
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			tblSchema.Columns.Add(colvarModifiedBy)
			
			' BaseSchema is assigned before the provider registration, so Schema stops rebuilding
			' from this point. Registering under the table name lets provider-level queries find
			' the table by name.
			BaseSchema = tblSchema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ProdutoClEc", tblSchema)
		End If
	End Sub
	
	''' <summary>
	''' Returns a fresh query over this table on each call; Schema guarantees the definition exists
	''' first.
	''' </summary>
	Public Shared Function CreateQuery() As SubSonic.Query
		Return New SubSonic.Query(Schema)
	End Function
	
#End Region
	
#Region "Props"
	  
	<XmlAttribute("PK_ProdutoClEc")> _
	Public Property PK_ProdutoClEc() As Integer
		Get
			Return GetColumnValue(Of Integer)(Columns.PK_ProdutoClEc)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_ProdutoClEc, value)
		End Set
	End Property
		  
	<XmlAttribute("FK_Produto")> _
	Public Property FK_Produto() As Integer
		Get
			' A database null reads back as 0, so it cannot be told apart from a stored 0 here;
			' FK_ProdutoHasValue makes that distinction.
			Dim varFK_Produto As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto)
			If Not varFK_Produto.HasValue Then Return 0 Else Return varFK_Produto.Value
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.FK_Produto, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property [FK_ProdutoHasValue]() As Boolean
		Get
			Dim s As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto)
			If Not s.HasValue Then
				Return False
			Else
				Return True
			End If
		End Get
		Set(ByVal value As Boolean)
			' False always clears the column to null. True only fills a null column with 0 and
			' leaves an existing value untouched: a null becomes 0, while 42 stays 42.
			Dim emptyValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto)
			If Not value Then
				SetColumnValue(Columns.FK_Produto, Nothing)
			ElseIf value And Not emptyValue.HasValue Then
				SetColumnValue(Columns.FK_Produto, 0)
			End If
		End Set
	End Property
	  
	<XmlAttribute("FK_Classificacao_Economica")> _
	Public Property FK_Classificacao_Economica() As Integer
		Get
			' Follows the same null-to-0 rule as FK_Produto, with
			' FK_Classificacao_EconomicaHasValue as its companion.
			Dim varFK_Classificacao_Economica As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Classificacao_Economica)
			If Not varFK_Classificacao_Economica.HasValue Then Return 0 Else Return varFK_Classificacao_Economica.Value
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.FK_Classificacao_Economica, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property [FK_Classificacao_EconomicaHasValue]() As Boolean
		Get
			Dim s As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Classificacao_Economica)
			If Not s.HasValue Then
				Return False
			Else
				Return True
			End If
		End Get
		Set(ByVal value As Boolean)
			Dim emptyValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Classificacao_Economica)
			If Not value Then
				SetColumnValue(Columns.FK_Classificacao_Economica, Nothing)
			ElseIf value And Not emptyValue.HasValue Then
				SetColumnValue(Columns.FK_Classificacao_Economica, 0)
			End If
		End Set
	End Property
	  
	<XmlAttribute("CreatedOn")> _
	Public Property CreatedOn() As DateTime
		Get
			Dim varCreatedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			' A null date reads back as the fixed placeholder built on this line. Callers should
			' check CreatedOnHasValue rather than compare against that date.
			If Not varCreatedOn.HasValue Then Return New DateTime(1900, 01, 01) Else Return varCreatedOn.Value
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property [CreatedOnHasValue]() As Boolean
		Get
			Dim s As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If Not s.HasValue Then
				Return False
			Else
				Return True
			End If
		End Get
		Set(ByVal value As Boolean)
			Dim emptyValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If Not value Then
				SetColumnValue(Columns.CreatedOn, Nothing)
			ElseIf value And Not emptyValue.HasValue Then
				' Stores the same placeholder the getter returns for null. CreatedOn therefore
				' reads the same afterward, but CreatedOnHasValue becomes True.
				SetColumnValue(Columns.CreatedOn, New DateTime(1900, 01, 01))
			End If
		End Set
	End Property
	  
	<XmlAttribute("CreatedBy")> _
	Public Property CreatedBy() As String
		Get
			' Strings are returned as stored, so a null column yields Nothing; these text columns
			' have no substitute value and no HasValue companion.
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
	  
	<XmlAttribute("ModifiedOn")> _
	Public Property ModifiedOn() As DateTime
		Get
			Dim varModifiedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not varModifiedOn.HasValue Then Return New DateTime(1900, 01, 01) Else Return varModifiedOn.Value
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property [ModifiedOnHasValue]() As Boolean
		Get
			Dim s As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not s.HasValue Then
				Return False
			Else
				Return True
			End If
		End Get
		Set(ByVal value As Boolean)
			Dim emptyValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not value Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
			ElseIf value And Not emptyValue.HasValue Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 01, 01))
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
	Public Shared Sub Insert(varFK_Produto As Integer,varFK_Classificacao_Economica As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
		' The parameterless constructor marks the item new, so Save inserts it. Every nullable
		' column is given a value, so a foreign key of 0 is stored as 0, not null.
		Dim item As P_ProdutoClEc = New P_ProdutoClEc
		
		item.FK_Produto = varFK_Produto
		  
		item.FK_Classificacao_Economica = varFK_Classificacao_Economica
		  
		item.CreatedOn = varCreatedOn
		  
		item.CreatedBy = varCreatedBy
		  
		item.ModifiedOn = varModifiedOn
		  
		item.ModifiedBy = varModifiedBy
	  
		' HttpContext.Current is Nothing outside a web request, so the thread principal's name is
		' used instead; either name is passed to Save.
		if System.Web.HttpContext.Current is Nothing then
	  		item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		else
	  		item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		end if
	End Sub
	
	''' <summary>
	''' Updates a record, can be used with the Object Data Source
	''' </summary>
	Public Shared Sub Update(varPK_ProdutoClEc As Integer,varFK_Produto As Integer,varFK_Classificacao_Economica As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
	  ' The row is not loaded first. A new item is filled with every column and then flagged as
	  ' not new, so Save writes all of these values, creation fields included, to the row keyed by
	  ' varPK_ProdutoClEc.
	  Dim item As P_ProdutoClEc = New P_ProdutoClEc
	  
		  item.PK_ProdutoClEc = varPK_ProdutoClEc
		  
		  item.FK_Produto = varFK_Produto
		  
		  item.FK_Classificacao_Economica = varFK_Classificacao_Economica
		  
		  item.CreatedOn = varCreatedOn
		  
		  item.CreatedBy = varCreatedBy
		  
		  item.ModifiedOn = varModifiedOn
		  
		  item.ModifiedBy = varModifiedBy
		  ' This must come after the constructor's MarkNew. Without it, Save would insert another
		  ' row with a new identity instead of updating.
		  item.IsNew = false
	  if System.Web.HttpContext.Current is Nothing then
	  	item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
	  else
	  	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
	  end if
	End Sub
	
#End Region
	
#Region "Columns Struct"
	Public Shared ReadOnly Property PK_ProdutoClEcColumn() As TableSchema.TableColumn
		Get
			' Each index here matches the position at which GetTableSchema added that column.
			Return Schema.Columns(0)
		End Get
	End Property
	
	Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property
	
	Public Shared ReadOnly Property FK_Classificacao_EconomicaColumn() As TableSchema.TableColumn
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
	
#End Region

#Region "Columns Struct"
	''' <summary>
	''' Holds the column names used as keys by every GetColumnValue and SetColumnValue call above;
	''' each must equal a ColumnName set in GetTableSchema.
	''' </summary>
	Public Structure Columns
		
		 ''' <summary>
		 ''' Visual Basic requires a structure to declare at least one instance field; all the names
		 ''' below are shared.
		 ''' </summary>
		 Public x As Integer
		 Public Shared PK_ProdutoClEc As String = "PK_ProdutoClEc"
		 Public Shared FK_Produto As String = "FK_Produto"
		 Public Shared FK_Classificacao_Economica As String = "FK_Classificacao_Economica"
		 Public Shared CreatedOn As String = "CreatedOn"
		 Public Shared CreatedBy As String = "CreatedBy"
		 Public Shared ModifiedOn As String = "ModifiedOn"
		 Public Shared ModifiedBy As String = "ModifiedBy"

	End Structure
#End Region	
End Class
#End Region
End Namespace
