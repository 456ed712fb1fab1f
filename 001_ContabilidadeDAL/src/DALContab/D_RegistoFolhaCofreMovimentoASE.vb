' Maps rows of the dbo table D_RegistoFolhaCofreMovimentoASE, on the SubSonicProviderContabilidade
' provider, to a SubSonic ActiveRecord object. Every constructor first calls SetSQLProps, which
' builds the shared table schema once and registers it with the provider; the Schema property,
' CreateQuery and the per-column accessors all read that same schema. The typed properties get and
' set values through the column names in Columns. Nullable integer and date columns are exposed as
' a non-null value with a placeholder (0 or 1900-01-01), plus a matching HasValue flag. The shared
' Insert and Update build a fresh object, copy every field into it and save it under the current
' web user's name, or the thread principal's name when there is no HTTP context.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

	''' <summary>
	''' Controller class for Contab.D_RegistoFolhaCofreMovimentoASE
	''' </summary>
	<System.Serializable()> _
	Public Class D_RegistoFolhaCofreMovimentoASE
		Inherits ActiveRecord(Of D_RegistoFolhaCofreMovimentoASE)
	
		#Region ".ctors and Default Settings"
		
	
		''' <summary>
		''' Builds the schema, applies SetDefaults and then calls MarkNew, so a later Save inserts a
		''' row instead of updating one.
		''' </summary>
		Public Sub New()
		  SetSQLProps()
		  InitSetDefaults()
		  MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults True, ForceDefaults is applied; with False, no defaults are
		''' applied at all, unlike the parameterless constructor. Either way the object is marked
		''' new.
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
		''' Loads the row whose primary key equals keyID. No MarkNew call is made, so the object's
		''' state after loading is left to LoadByKey.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			 SetSQLProps()
			 InitSetDefaults()
			 LoadByKey(keyID)
		End Sub
		 
		''' <summary>
		''' Loads by a single column/value pair. columnName should be one of the Columns names.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			 SetSQLProps()
			 InitSetDefaults()
			 LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared, so there is one schema for the whole type. It runs first in each constructor
		''' because the column getters and setters look columns up in that schema.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
#End Region
	
#Region "Schema Accessor"
		
		''' <summary>
		''' Builds the schema lazily on the first access that finds BaseSchema empty, so static
		''' callers such as CreateQuery work even before any instance exists.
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
			
			' The base-class flag stops repeated calls from rebuilding the schema or registering
			' it with the provider a second time.
			If Not IsSchemaInitialized Then
		
				'Schema declaration
				Dim schema As New TableSchema.Table("D_RegistoFolhaCofreMovimentoASE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Columns are added in a fixed order. Indexes 0 to 8 are read back by the *Column
				' accessors at the end of the class, so inserting or reordering a column here
				' shifts every one of those accessors.
				schema.Columns = New TableSchema.TableColumnCollection
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPKRegistoFolhaCofreMovimentoASE As New TableSchema.TableColumn(schema)
				colvarPKRegistoFolhaCofreMovimentoASE.ColumnName = "PK_RegistoFolhaCofreMovimentoASE"
				colvarPKRegistoFolhaCofreMovimentoASE.DataType = DbType.Int32
				colvarPKRegistoFolhaCofreMovimentoASE.MaxLength = 0
				' An auto-increment key is assigned by the database. Insert never sets it, and
				' Update only uses it to find the row.
				colvarPKRegistoFolhaCofreMovimentoASE.AutoIncrement = true
				colvarPKRegistoFolhaCofreMovimentoASE.IsNullable = false
				colvarPKRegistoFolhaCofreMovimentoASE.IsPrimaryKey = true
				colvarPKRegistoFolhaCofreMovimentoASE.IsForeignKey = false
				colvarPKRegistoFolhaCofreMovimentoASE.IsReadOnly = false
				
				schema.Columns.Add(colvarPKRegistoFolhaCofreMovimentoASE)
				
				Dim colvarFKFolhaCofre As New TableSchema.TableColumn(schema)
				colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
				colvarFKFolhaCofre.DataType = DbType.Int32
				colvarFKFolhaCofre.MaxLength = 0
				colvarFKFolhaCofre.AutoIncrement = false
				colvarFKFolhaCofre.IsNullable = true
				colvarFKFolhaCofre.IsPrimaryKey = false
				colvarFKFolhaCofre.IsForeignKey = false
				colvarFKFolhaCofre.IsReadOnly = false
				
				schema.Columns.Add(colvarFKFolhaCofre)
				
				Dim colvarFKFolhaCofreMovimentoASE As New TableSchema.TableColumn(schema)
				colvarFKFolhaCofreMovimentoASE.ColumnName = "FK_FolhaCofreMovimentoASE"
				colvarFKFolhaCofreMovimentoASE.DataType = DbType.Int32
				colvarFKFolhaCofreMovimentoASE.MaxLength = 0
				colvarFKFolhaCofreMovimentoASE.AutoIncrement = false
				colvarFKFolhaCofreMovimentoASE.IsNullable = true
				colvarFKFolhaCofreMovimentoASE.IsPrimaryKey = false
				colvarFKFolhaCofreMovimentoASE.IsForeignKey = false
				colvarFKFolhaCofreMovimentoASE.IsReadOnly = false
				
				schema.Columns.Add(colvarFKFolhaCofreMovimentoASE)
				
				Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				' AnsiString is a non-Unicode string limited to 250 characters. The same settings
				' apply to ModifiedBy and DeletedBy.
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = true
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = true
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarDeletedBy)
				
				' Stored before registration, so the Schema getter returns this instance from now
				' on.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_RegistoFolhaCofreMovimentoASE",schema)
			End If
		
		End Sub
		

		
#End Region
	
#Region "Query Accessor"
	''' <summary>
	''' Reading Schema here builds and registers the schema if nothing has done so yet.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
#End Region

#Region "Props"
	  
		<XmlAttribute("PK_RegistoFolhaCofreMovimentoASE")> _
		Public Property PK_RegistoFolhaCofreMovimentoASE() As Integer
			Get
				' The key column is not nullable, so it is read straight as Integer with no
				' placeholder.
				Return GetColumnValue(Of Integer)(Columns.PK_RegistoFolhaCofreMovimentoASE)
		  End Get
				Set(value As Integer)
					SetColumnValue(Columns.PK_RegistoFolhaCofreMovimentoASE, value)
			End Set
		End Property
		
		<XmlAttribute("FK_FolhaCofre")> _
		Public Property FK_FolhaCofre() As Integer
			Get
				' A database NULL comes back as 0, so this getter alone cannot tell NULL apart
				' from a stored 0. Use FK_FolhaCofreHasValue for that.
				Dim stored As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
				If Not stored.HasValue Then
					Return 0
				Else
					Return stored.Value
				End If
		  End Get
				Set(value As Integer)
					' The setter always stores an integer and never NULL. To write NULL, set
					' FK_FolhaCofreHasValue to False.
					SetColumnValue(Columns.FK_FolhaCofre, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_FolhaCofreHasValue() As Boolean
			Get
				 ' Reads the raw nullable value, bypassing the 0 placeholder of FK_FolhaCofre.
				 Return Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre) Is Nothing
			End Get
				Set(value As Boolean)
				 ' False writes NULL. True writes 0 only when the column is currently NULL and
				 ' otherwise leaves the existing number alone. For example: NULL, then True, gives
				 ' 0, so FK_FolhaCofre reads 0 and this flag reads True.
				 If Not value Then
				   SetColumnValue(Columns.FK_FolhaCofre, Nothing)
				Else
					Dim hasval = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
				   ' Inside this branch value is always True, so only the NULL check decides.
				   If value And hasval is nothing Then
						SetColumnValue(Columns.FK_FolhaCofre, 0)
				   End If
				 End If
			End Set
		End Property
		 
		
		<XmlAttribute("FK_FolhaCofreMovimentoASE")> _
		Public Property FK_FolhaCofreMovimentoASE() As Integer
			Get
				' Same NULL-to-0 mapping as FK_FolhaCofre. The paired flag below is the only way
				' to detect NULL.
				Dim stored As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreMovimentoASE)
				If Not stored.HasValue Then
					Return 0
				Else
					Return stored.Value
				End If
		  End Get
				Set(value As Integer)
					SetColumnValue(Columns.FK_FolhaCofreMovimentoASE, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_FolhaCofreMovimentoASEHasValue() As Boolean
			Get
				 Return Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreMovimentoASE) Is Nothing
			End Get
				Set(value As Boolean)
				 If Not value Then
				   SetColumnValue(Columns.FK_FolhaCofreMovimentoASE, Nothing)
				Else
					Dim hasval = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreMovimentoASE)
				   If value And hasval is nothing Then
						SetColumnValue(Columns.FK_FolhaCofreMovimentoASE, 0)
				   End If
				 End If
			End Set
		End Property
		 
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result As DateTime
				' NULL is reported as 1900-01-01. A row with CreatedOn NULL therefore reads as 1
				' January 1900, and only CreatedOnHasValue reveals that it is empty.
				Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not stored.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = stored.Value
				End If
				Return result
		  End Get
				Set(value As DateTime)
					SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				 Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
			End Get
				Set(value As Boolean)
				 If Not value Then
				   SetColumnValue(Columns.CreatedOn, Nothing)
				Else
					Dim hasval = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				   If value And hasval is nothing Then
						' Uses the same 1900-01-01 placeholder as the getter, so setting the flag
						' to True on a NULL column makes CreatedOn read the same date it read
						' before, now stored for real.
						SetColumnValue(Columns.CreatedOn, New DateTime(1900,1, 1))
				   End If
				 End If
			End Set
		End Property
		 
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				' String columns have no placeholder: NULL comes back as Nothing.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
		  End Get
				Set(value As String)
					SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim result As DateTime
				' Same NULL-to-1900-01-01 rule as CreatedOn.
				Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not stored.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = stored.Value
				End If
				Return result
		  End Get
				Set(value As DateTime)
					SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				 Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
			End Get
				Set(value As Boolean)
				 If Not value Then
				   SetColumnValue(Columns.ModifiedOn, Nothing)
				Else
					Dim hasval = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				   If value And hasval is nothing Then
						SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1, 1))
				   End If
				 End If
			End Set
		End Property
		 
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
		  End Get
				Set(value As String)
					SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		  
		
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim result As DateTime
				' Same NULL-to-1900-01-01 rule as CreatedOn.
				Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not stored.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = stored.Value
				End If
				Return result
		  End Get
				Set(value As DateTime)
					SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				 Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
			End Get
				Set(value As Boolean)
				 If Not value Then
				   SetColumnValue(Columns.DeletedOn, Nothing)
				Else
					Dim hasval = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				   If value And hasval is nothing Then
						SetColumnValue(Columns.DeletedOn, New DateTime(1900,1, 1))
				   End If
				 End If
			End Set
		End Property
		 
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
		  End Get
				Set(value As String)
					SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		  
#End Region
	
		
	

#Region "ActiveRecord Update and Insert Overloads"
		
		''' <summary>
		''' Every parameter goes through the non-nullable setters, so the integer and date columns
		''' always receive a value. NULL cannot be inserted for them through this method, and
		''' callers must pass a date (for example the 1900-01-01 placeholder) for the three date
		''' columns.
		''' </summary>
		Public Overloads Shared Sub Insert( _
		ByVal varFK_FolhaCofre As Integer, _
		ByVal varFK_FolhaCofreMovimentoASE As Integer, _
		ByVal varCreatedOn As DateTime, _
		ByVal varCreatedBy As String, _
		ByVal varModifiedOn As DateTime, _
		ByVal varModifiedBy As String, _
		ByVal varDeletedOn As DateTime, _
		ByVal varDeletedBy As String)
		
			' The parameterless constructor marks the item new, so Save inserts it. The key is
			' left for the database to generate.
			Dim newItem As New D_RegistoFolhaCofreMovimentoASE()
			newItem.FK_FolhaCofre = varFK_FolhaCofre

			newItem.FK_FolhaCofreMovimentoASE = varFK_FolhaCofreMovimentoASE

			newItem.CreatedOn = varCreatedOn

			newItem.CreatedBy = varCreatedBy

			newItem.ModifiedOn = varModifiedOn

			newItem.ModifiedBy = varModifiedBy

			newItem.DeletedOn = varDeletedOn

			newItem.DeletedBy = varDeletedBy

		    
			' The save is attributed to the web request's user when an HTTP context exists, and
			' otherwise to the current thread's principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
				newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
	
		''' <summary>
		''' The item is built from scratch, not loaded, so every column of the row identified by
		''' varPK_RegistoFolhaCofreMovimentoASE is overwritten with the given values, including the
		''' Created* fields.
		''' </summary>
		Public Overloads Shared Sub Update( _
		ByVal varPK_RegistoFolhaCofreMovimentoASE As Integer, _
		ByVal varFK_FolhaCofre As Integer, _
		ByVal varFK_FolhaCofreMovimentoASE As Integer, _
		ByVal varCreatedOn As DateTime, _
		ByVal varCreatedBy As String, _
		ByVal varModifiedOn As DateTime, _
		ByVal varModifiedBy As String, _
		ByVal varDeletedOn As DateTime, _
		ByVal varDeletedBy As String)
		
			Dim updItem As New D_RegistoFolhaCofreMovimentoASE()

			updItem.PK_RegistoFolhaCofreMovimentoASE = varPK_RegistoFolhaCofreMovimentoASE

			updItem.FK_FolhaCofre = varFK_FolhaCofre

			updItem.FK_FolhaCofreMovimentoASE = varFK_FolhaCofreMovimentoASE

			updItem.CreatedOn = varCreatedOn

			updItem.CreatedBy = varCreatedBy

			updItem.ModifiedOn = varModifiedOn

			updItem.ModifiedBy = varModifiedBy

			updItem.DeletedOn = varDeletedOn

			updItem.DeletedBy = varDeletedBy

			' Clearing IsNew makes Save update the row matched by the primary key instead of
			' inserting a new one.
			updItem.IsNew = False
			If System.Web.HttpContext.Current IsNot Nothing Then
				updItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				updItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
	
#End Region
	
		
#Region "Columns Struct"
		''' <summary>
		''' These names are the keys used by GetColumnValue and SetColumnValue. They must match the
		''' ColumnName strings set in GetTableSchema, or the lookups will not find the column.
		''' </summary>
		Public Structure Columns
		
			 Dim x As Integer
			Public Shared PK_RegistoFolhaCofreMovimentoASE As String = "PK_RegistoFolhaCofreMovimentoASE"
			Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
			Public Shared FK_FolhaCofreMovimentoASE As String = "FK_FolhaCofreMovimentoASE"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
		 End Structure
#End Region

		#Region "Schema Accessor"
		
		''' <summary>
		''' Accessors by position: each index matches the order of schema.Columns.Add calls in
		''' GetTableSchema, starting at 0 for the key.
		''' </summary>
		Public Shared ReadOnly Property PK_RegistoFolhaCofreMovimentoASEColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
		End Property
		
		Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
		End Property
		
		Public Shared ReadOnly Property FK_FolhaCofreMovimentoASEColumn() As TableSchema.TableColumn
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

	End Class
	
End Namespace
