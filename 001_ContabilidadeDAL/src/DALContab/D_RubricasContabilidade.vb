' Maps the dbo table D_RubricasContabilidade onto an ActiveRecord entity served by the SubSonic
' provider registered as SubSonicProviderContabilidade. One table schema is built the first time
' it is needed, kept in shared state and registered with the provider. The constructors, the
' Schema property, CreateQuery and the typed column accessors all reach it through SetSQLProps.
' Instance properties read and write row values by the names in the Columns structure. The shared
' Insert and Update helpers fill a fresh instance and save it under the current web user or thread
' principal name.
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	<Serializable()> _
	Public Class D_RubricasContabilidade
		Inherits ActiveRecord(Of D_RubricasContabilidade)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds the shared schema before applying in-memory defaults, and calls MarkNew last so
		''' that a later Save inserts a row.
		''' </summary>
		Public Sub New()
		  SetSQLProps
		  InitSetDefaults
		  MarkNew
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False, neither SetDefaults nor ForceDefaults runs, so the
		''' new record starts with no default values at all.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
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
		''' Loads the row whose primary key equals keyID. Unlike the parameterless constructor, this
		''' one does not call MarkNew.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps
			InitSetDefaults
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by an arbitrary column. Pass a name from the Columns structure so that it matches
		''' a ColumnName declared in GetTableSchema.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps
			InitSetDefaults
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared, so the constructors and the shared Schema getter all share one path to the
		''' schema. GetTableSchema itself skips the build once the schema is initialized.
		''' </summary>
		Protected Shared Sub SetSQLProps()
		  GetTableSchema
		End Sub
		
		#End Region
		
		#Region "Schema Accessor"
		''' <summary>
		''' Lazily builds the schema on first shared access, so CreateQuery and the typed column
		''' properties work without any instance ever being constructed.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps
				End If
				Return BaseSchema
			End Get
		End Property
		
		Private Shared Sub GetTableSchema()
			' Columns are added in a fixed order, and the typed column properties index
			' Schema.Columns by that position. For example, RubricaColumn returns Columns(1)
			' because Rubrica is the second column added. Reordering or inserting an Add shifts
			' every later index.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_RubricasContabilidade", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_RubricasContabilidade As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPK_RubricasContabilidade.ColumnName = "PK_RubricasContabilidade"
				colvarPK_RubricasContabilidade.DataType = DbType.Int32
				colvarPK_RubricasContabilidade.MaxLength = 0
				' The database generates this identity value, so the Insert helper takes no key
				' parameter and leaves this property unset.
				colvarPK_RubricasContabilidade.AutoIncrement = true
				colvarPK_RubricasContabilidade.IsNullable = false
				colvarPK_RubricasContabilidade.IsPrimaryKey = true
				colvarPK_RubricasContabilidade.IsForeignKey = false
				colvarPK_RubricasContabilidade.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarPK_RubricasContabilidade)
				
				Dim colvarRubrica As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRubrica.ColumnName = "Rubrica"
				' AnsiString with MaxLength 50 declares a non-Unicode text column of at most 50
				' characters. The other short text columns follow the same pattern.
				colvarRubrica.DataType = DbType.AnsiString
				colvarRubrica.MaxLength = 50
				colvarRubrica.AutoIncrement = false
				colvarRubrica.IsNullable = true
				colvarRubrica.IsPrimaryKey = false
				colvarRubrica.IsForeignKey = false
				colvarRubrica.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarRubrica)
				
				Dim colvarSubAlinea As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarSubAlinea.ColumnName = "SubAlinea"
				colvarSubAlinea.DataType = DbType.AnsiString
				colvarSubAlinea.MaxLength = 50
				colvarSubAlinea.AutoIncrement = false
				colvarSubAlinea.IsNullable = true
				colvarSubAlinea.IsPrimaryKey = false
				colvarSubAlinea.IsForeignKey = false
				colvarSubAlinea.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarSubAlinea)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarRubricaAlinea As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRubricaAlinea.ColumnName = "RubricaAlinea"
				colvarRubricaAlinea.DataType = DbType.AnsiString
				colvarRubricaAlinea.MaxLength = 50
				colvarRubricaAlinea.AutoIncrement = false
				colvarRubricaAlinea.IsNullable = true
				colvarRubricaAlinea.IsPrimaryKey = false
				colvarRubricaAlinea.IsForeignKey = false
				colvarRubricaAlinea.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarRubricaAlinea)
				
				Dim colvarDescricaoRubricaContabilidade As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDescricaoRubricaContabilidade.ColumnName = "DescricaoRubricaContabilidade"
				colvarDescricaoRubricaContabilidade.DataType = DbType.AnsiString
				' The description is the only text column allowed 200 characters rather than 50.
				colvarDescricaoRubricaContabilidade.MaxLength = 200
				colvarDescricaoRubricaContabilidade.AutoIncrement = false
				colvarDescricaoRubricaContabilidade.IsNullable = true
				colvarDescricaoRubricaContabilidade.IsPrimaryKey = false
				colvarDescricaoRubricaContabilidade.IsForeignKey = false
				colvarDescricaoRubricaContabilidade.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarDescricaoRubricaContabilidade)
				
				' BaseSchema is assigned before registration, so the Schema getter and
				' IsSchemaInitialized see the finished table. Registering it under the table name
				' lets the provider resolve queries against it.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_RubricasContabilidade",schemaTable)
			End If
		End Sub
		
		#End Region
		
		#Region "Query Accessor"
		Public Shared Function CreateQuery() As Query
			' Reading Schema here builds the schema if no instance has done so yet.
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("PK_RubricasContabilidade")> _
		Public Property PK_RubricasContabilidade() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_RubricasContabilidade)
			End Get
			Set
				SetColumnValue(Columns.PK_RubricasContabilidade, Value)
			End Set
		End Property
		
		<XmlAttribute("Rubrica")> _
		Public Property Rubrica() As String
			Get
				Return GetColumnValue(Of String)(Columns.Rubrica)
			End Get
			Set
				SetColumnValue(Columns.Rubrica, Value)
			End Set
		End Property
		
		<XmlAttribute("SubAlinea")> _
		Public Property SubAlinea() As String
			Get
				Return GetColumnValue(Of String)(Columns.SubAlinea)
			End Get
			Set
				SetColumnValue(Columns.SubAlinea, Value)
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null CreatedOn is reported as 1900-01-01, not as Nothing. A row with a null
				' column returns 1900-01-01 here while CreatedOnHasValue returns False. Callers
				' must check the HasValue property to tell a real 1900-01-01 from a missing value.
				Dim result As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
				If (result Is Nothing) Then
					Return New DateTime(1900, 1, 1)
				Else 
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		
		<XmlIgnore> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If Not GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' Setting False clears the column to null. Setting True writes 1900-01-01 only if
				' the column is currently null. Setting True when a date is already present leaves
				' that date unchanged.
				Dim cpValue As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And cpValue Is Nothing Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' Same null-to-1900-01-01 mapping as CreatedOn, so pair it with
				' ModifiedOnHasValue.
				Dim result As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
				If (result Is Nothing) Then
					Return New DateTime(1900, 1, 1)
				Else 
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		
		<XmlIgnore> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If Not GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' Mirrors CreatedOnHasValue: False clears the column, and True fills in 1900-01-01
				' only when the column is null.
				Dim cpValue As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And cpValue Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		
		<XmlAttribute("RubricaAlinea")> _
		Public Property RubricaAlinea() As String
			Get
				Return GetColumnValue(Of String)(Columns.RubricaAlinea)
			End Get
			Set
				SetColumnValue(Columns.RubricaAlinea, Value)
			End Set
		End Property
		
		<XmlAttribute("DescricaoRubricaContabilidade")> _
		Public Property DescricaoRubricaContabilidade() As String
			Get
				Return GetColumnValue(Of String)(Columns.DescricaoRubricaContabilidade)
			End Get
			Set
				SetColumnValue(Columns.DescricaoRubricaContabilidade, Value)
			End Set
		End Property
		
		#End Region
		
		
		#Region "Shared Insert Helper Methods"
		
		''' <summary>
		''' Both date parameters are non-nullable DateTime values, so this helper always stores a
		''' date in CreatedOn and ModifiedOn and cannot leave them null. The primary key is not a
		''' parameter because the database assigns it.
		''' </summary>
		Public Shared Sub Insert(varRubrica As String,varSubAlinea As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varRubricaAlinea As String,varDescricaoRubricaContabilidade As String)
			Dim item As D_RubricasContabilidade = New D_RubricasContabilidade()
			
			item.Rubrica = varRubrica
			
			item.SubAlinea = varSubAlinea
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.RubricaAlinea = varRubricaAlinea
			
			item.DescricaoRubricaContabilidade = varDescricaoRubricaContabilidade
			
	
			' Inside a web request the authenticated web user name is passed to Save. Outside one,
			' for example in a service or batch job, the current thread principal's name is used
			' instead.
			If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If 
					
		End Sub
		
		#End Region
		
		#Region "Shared Update Helper Methods"
		
		''' <summary>
		''' Builds a fresh instance rather than loading the existing row. Every column, including
		''' CreatedOn and CreatedBy, is therefore overwritten with the values passed in, so callers
		''' must supply the current values for fields they do not mean to change.
		''' </summary>
		Public Shared Sub Update(varPK_RubricasContabilidade As Integer,varRubrica As String,varSubAlinea As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varRubricaAlinea As String,varDescricaoRubricaContabilidade As String)
			Dim item As D_RubricasContabilidade = New D_RubricasContabilidade()
			
				item.PK_RubricasContabilidade = varPK_RubricasContabilidade
				
				item.Rubrica = varRubrica
				
				item.SubAlinea = varSubAlinea
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.RubricaAlinea = varRubricaAlinea
				
				item.DescricaoRubricaContabilidade = varDescricaoRubricaContabilidade
				
			' The instance came from the parameterless constructor, which marked it new. Clearing
			' IsNew makes Save issue an update keyed by varPK_RubricasContabilidade instead of
			' inserting a new row.
			item.IsNew = false
			
	
			If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If 
					
		End Sub
		
		#End Region
	
		#Region "Typed Columns"
		
		
		''' <summary>
		''' Typed column accessors return columns by position in the schema, so they depend on the
		''' Add order in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_RubricasContabilidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		
		
		Public Shared ReadOnly Property RubricaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		
		
		Public Shared ReadOnly Property SubAlineaColumn() As TableSchema.TableColumn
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
		
		
		
		Public Shared ReadOnly Property RubricaAlineaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		
		
		Public Shared ReadOnly Property DescricaoRubricaContabilidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		#End Region	
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings used as keys by GetColumnValue, SetColumnValue and
		''' LoadByParam. Each one must match a ColumnName declared in GetTableSchema.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' A Visual Basic structure must declare at least one instance member, which is why
			 ''' this field is declared.
			 ''' </summary>
			 Dim x As Integer
			
			 Public Shared PK_RubricasContabilidade As String = "PK_RubricasContabilidade"
			 Public Shared Rubrica As String = "Rubrica"
			 Public Shared SubAlinea As String = "SubAlinea"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 Public Shared RubricaAlinea As String = "RubricaAlinea"
			 Public Shared DescricaoRubricaContabilidade As String = "DescricaoRubricaContabilidade"
			
		End Structure
		#End Region
		
	End Class
End Namespace
