' Maps one row of the dbo.M_ContaGerenciaTipoResponsabilidade table, reached through the
' SubSonicProviderContabilidade provider, to a SubSonic ActiveRecord with nine columns: an
' auto-increment integer key, a description, a two-character type, and created, modified and
' deleted stamps. The table schema is built once, lazily, by GetTableSchema and registered with
' the provider. Every constructor and the Schema property go through SetSQLProps to reach that
' schema before any column is read or written. Typed properties read and write through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure, and the date
' columns map NULL to 1 Jan 1900 with a companion HasValue flag. The shared Insert and Update
' build a record from plain arguments and save it under the name of the current web or thread
' user.
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Web.UI.WebControls
Imports System.Web

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the M_ContaGerenciaTipoResponsabilidade table.
	''' </summary>
	<Serializable> _
	Public Partial Class M_ContaGerenciaTipoResponsabilidade
		Inherits ActiveRecord(Of M_ContaGerenciaTipoResponsabilidade)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates a blank record by first ensuring the schema, then applying the values from
		''' SetDefaults, and finally flagging the record as new so that Save inserts rather than
		''' updates.
		''' </summary>
		Public Sub New()
		  SetSQLProps()
		  InitSetDefaults()
		  MarkNew()
		End Sub
		
		''' <summary>
		''' Creates a blank new record that takes database defaults through ForceDefaults only when
		''' useDatabaseDefaults is True; with False no defaults are applied at all, unlike the
		''' parameterless constructor.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
        
        ''' <summary>
        ''' Shared path for default initialisation, used by the parameterless, key and column-value
        ''' constructors.
        ''' </summary>
        Private Sub InitSetDefaults()
        	SetDefaults()
        End Sub
        
		''' <summary>
		''' Loads an existing row by its PK_ContaGerenciaTipoResponsabilidade value; SetSQLProps
		''' runs first so the schema exists before LoadByKey needs it.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row whose columnName equals columnValue; columnName should be one of the names
		''' in the Columns structure, because those are the names registered in the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Guarantees that the table schema is built; repeated calls are cheap because
		''' GetTableSchema does nothing once IsSchemaInitialized is set.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the shared schema on first access and returns it afterwards, so CreateQuery and
		''' the column accessors below work before any instance has been constructed.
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
        ''' Builds the column list once, guarded by IsSchemaInitialized, and stores it in
        ''' BaseSchema. The order of the Add calls fixes the column ordinals 0 to 8 that the
        ''' ...Column accessors depend on, so adding or reordering columns here means updating those
        ''' indices as well.
        ''' </summary>
        Private Shared Sub GetTableSchema()           
            If Not IsSchemaInitialized Then        
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaTipoResponsabilidade", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPK_ContaGerenciaTipoResponsabilidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_ContaGerenciaTipoResponsabilidade.ColumnName = "PK_ContaGerenciaTipoResponsabilidade"
                colvarPK_ContaGerenciaTipoResponsabilidade.DataType = DbType.Int32
                colvarPK_ContaGerenciaTipoResponsabilidade.MaxLength = 0
                ' Auto-increment means the database assigns the key on insert, which is why Insert
                ' never sets this property.
                colvarPK_ContaGerenciaTipoResponsabilidade.AutoIncrement = True
                colvarPK_ContaGerenciaTipoResponsabilidade.IsNullable = False
                colvarPK_ContaGerenciaTipoResponsabilidade.IsPrimaryKey = True
                colvarPK_ContaGerenciaTipoResponsabilidade.IsForeignKey = False
                colvarPK_ContaGerenciaTipoResponsabilidade.IsReadOnly = False
                
                schema.Columns.Add(colvarPK_ContaGerenciaTipoResponsabilidade)
                
                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricao.ColumnName = "Descricao"
                ' AnsiString is non-Unicode text; 150 is the declared maximum length of a
                ' description.
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 150
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                
                schema.Columns.Add(colvarDescricao)
                
                Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTipo.ColumnName = "Tipo"
                colvarTipo.DataType = DbType.AnsiString
                ' Tipo is declared with room for only two characters.
                colvarTipo.MaxLength = 2
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False
                
                schema.Columns.Add(colvarTipo)
                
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
                
                ' Assigned before registration so that later calls to Schema return this instance
                ' instead of rebuilding it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaTipoResponsabilidade",schema)
            End If   
        End Sub
        
        ''' <summary>
        ''' Goes through Schema, so a query can be built without creating an instance.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return new Query(Schema)
        End Function
		
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' Each data property is serialised as an XML attribute named after its column, while the
		''' HasValue flags are excluded with XmlIgnore.
		''' </summary>
		<XmlAttribute("PK_ContaGerenciaTipoResponsabilidade")> _
		Public Property PK_ContaGerenciaTipoResponsabilidade() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaTipoResponsabilidade)
			End Get
			Set(ByVal value As Integer)
				' Setting the key by hand is how Update targets an existing row.
				SetColumnValue(Columns.PK_ContaGerenciaTipoResponsabilidade, value)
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
		  
		<XmlAttribute("Tipo")> _
		Public Property Tipo() As String
			Get
				Return GetColumnValue(Of String)(Columns.Tipo)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Tipo, value)
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
                ' A NULL column is reported as 1 Jan 1900, so a stored 1900-01-01 and NULL look
                ' the same through this getter; use CreatedOnHasValue to tell them apart.
                Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing, GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).Value, New DateTime(1900, 1, 1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Reports whether CreatedOn holds a stored value, and lets callers clear the column or
		''' seed it.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				' False writes NULL; True writes 1900-01-01 only when the column is currently
				' NULL; True with a date already stored leaves that date alone. Example: with NULL
				' stored and True set, CreatedOn then reads 1900-01-01 and CreatedOnHasValue reads
				' True.
				Dim curValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If value = False Then 
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else If value And curValue Is Nothing Then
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
                ' Uses the same NULL-to-1900-01-01 mapping as CreatedOn; check ModifiedOnHasValue
                ' to detect NULL.
                Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing, GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).Value, New DateTime(1900, 1, 1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				' Follows the same three cases as CreatedOnHasValue: False clears the column to
				' NULL, and True seeds 1900-01-01 only when the column is NULL.
				Dim curValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If value = False Then 
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else If value And curValue Is Nothing Then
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
                ' A NULL DeletedOn also reads as 1900-01-01, so DeletedOnHasValue is the only way
                ' to see that no deletion date is stored.
                Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing, GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).Value, New DateTime(1900, 1, 1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				' False clears DeletedOn to NULL, and True seeds 1900-01-01 only when the column
				' is currently NULL.
				Dim curValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If value = False Then 
					SetColumnValue(Columns.DeletedOn, Nothing)
				Else If value And curValue Is Nothing Then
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
    
		
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varDescricao As String,varTipo As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' Starts from the parameterless constructor, so defaults are applied and the record is
			' flagged new before the arguments are copied in.
			Dim item As New M_ContaGerenciaTipoResponsabilidade()
			
			item.Descricao = varDescricao
			
			item.Tipo = varTipo
			
			' The date parameters are non-nullable DateTime, so every date column, DeletedOn
			' included, is written with whatever value the caller passes; storing NULL requires an
			' instance and its HasValue setters.
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		    ' The user name passed to Save comes from the web request when one exists, and
		    ' otherwise from the thread's current principal, which covers callers outside a web
		    ' request.
		    if HttpContext.Current IsNot Nothing Then
			    item.Save(HttpContext.Current.User.Identity.Name)
		    Else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		    End If
		End Sub
		
	
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_ContaGerenciaTipoResponsabilidade As Integer,varDescricao As String,varTipo As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' Builds a fresh in-memory record instead of loading the row, so every column is
			' overwritten with the arguments; columns the caller does not mean to change must
			' still be passed with their current values.
			Dim item As New M_ContaGerenciaTipoResponsabilidade()
			
				item.PK_ContaGerenciaTipoResponsabilidade = varPK_ContaGerenciaTipoResponsabilidade
			
				item.Descricao = varDescricao
			
				item.Tipo = varTipo
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.DeletedOn = varDeletedOn
			
				item.DeletedBy = varDeletedBy
			
	        ' Clearing IsNew makes Save issue an UPDATE for the row whose key was set above,
	        ' rather than an INSERT.
	        item.IsNew = False
			If HttpContext.Current IsNot Nothing Then
			  item.Save(HttpContext.Current.User.Identity.Name)
			Else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		    End If
		End Sub
		
		
		#Region "Columns Struct"
		''' <summary>
		''' Each index must match the position at which GetTableSchema added the column; for
		''' example, index 2 is Tipo because Tipo is the third column added.
		''' </summary>
		Public Shared ReadOnly Property PK_ContaGerenciaTipoResponsabilidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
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
		#Region "Columns Struct"
		''' <summary>
		''' Column names as strings, used by the typed properties and when building queries; they
		''' must equal the ColumnName values set in GetTableSchema.
		''' </summary>
		Public Structure Columns
			 ''' <summary>
			 ''' A Visual Basic Structure must declare at least one instance field to compile, and
			 ''' Shared members do not count, so this field exists for that alone.
			 ''' </summary>
			 Dim x As Integer
			 Public Shared PK_ContaGerenciaTipoResponsabilidade As String = "PK_ContaGerenciaTipoResponsabilidade"
			 Public Shared Descricao As String = "Descricao"
			 Public Shared Tipo As String = "Tipo"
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
