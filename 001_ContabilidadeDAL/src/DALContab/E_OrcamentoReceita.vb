' Wraps the E_OrcamentoReceita table as a SubSonic ActiveRecord entity whose nine columns are
' described once in a shared schema that every instance, query and column accessor reads. Any
' constructor, or the Schema property, runs GetTableSchema, which builds the column list and
' registers it with the "SubSonicProviderContabilidade" provider before rows are loaded or saved.
' The typed properties read and write through GetColumnValue and SetColumnValue, keyed by the
' names in the Columns structure. Those names, the schema column names and the positional indexes
' in the Columns region must therefore stay aligned. The shared Insert and Update methods build an
' instance from their arguments and save it under the current web or thread identity.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the E_OrcamentoReceita table.
	''' </summary>
    <Serializable()> _
	Public Class E_OrcamentoReceita
        Inherits ActiveRecord(Of E_OrcamentoReceita)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds a blank record. The schema comes first because defaults and column storage depend
		''' on it, then SetDefaults runs, then MarkNew flags the record so a later Save treats it as
		''' a new row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
            InitSetDefaults()
            MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. When
		''' useDatabaseDefaults is False the record starts with no defaults applied; when it is
		''' True, ForceDefaults supplies them instead. In both cases the record is still marked new.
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
		''' Applies defaults, then loads the row whose primary key equals keyID. Unlike the blank
		''' constructors, it does not call MarkNew.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Works like the key constructor but matches on any column. columnName should be one of
		''' the Columns names, for example Columns.AnoEconomico.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor calls this first. It only delegates to GetTableSchema, which does
		''' nothing once the schema is initialized, so repeated construction builds the schema only
		''' once.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
		''' column accessors work before any instance exists.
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
		''' The guard means the table description is built and registered with the provider only the
		''' first time. The order in which columns are added defines the indexes 0 to 8 used by the
		''' accessors in the Columns region. Inserting or reordering a column here shifts those
		''' indexes.
		''' </summary>
		Private Shared Sub GetTableSchema()           
			If Not IsSchemaInitialized Then    
				'Schema declaration
				Dim tbl As TableSchema.Table = New TableSchema.Table("E_OrcamentoReceita", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				tbl.Columns = New TableSchema.TableColumnCollection()
				tbl.SchemaName = "dbo"
				'columns
				
				Dim colvarPKOrcamentoReceita As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarPKOrcamentoReceita.ColumnName = "PK_OrcamentoReceita"                
				colvarPKOrcamentoReceita.DataType = DbType.Int32                
				colvarPKOrcamentoReceita.MaxLength = 0 
				colvarPKOrcamentoReceita.AutoIncrement = True                
				colvarPKOrcamentoReceita.IsNullable = False                
				colvarPKOrcamentoReceita.IsPrimaryKey = True                
				colvarPKOrcamentoReceita.IsForeignKey = False                
				colvarPKOrcamentoReceita.IsReadOnly = False
				tbl.Columns.Add(colvarPKOrcamentoReceita)
				
				' This column, like the other Int32 and DateTime columns below, is nullable and is
				' not flagged as a foreign key in this schema.
				Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarFKEscola.ColumnName = "FK_Escola"                
				colvarFKEscola.DataType = DbType.Int32                
				colvarFKEscola.MaxLength = 0 
				colvarFKEscola.AutoIncrement = False                
				colvarFKEscola.IsNullable = True                
				colvarFKEscola.IsPrimaryKey = False                
				colvarFKEscola.IsForeignKey = False                
				colvarFKEscola.IsReadOnly = False
				tbl.Columns.Add(colvarFKEscola)
				
				Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarAnoEconomico.ColumnName = "AnoEconomico"                
				colvarAnoEconomico.DataType = DbType.Int32                
				colvarAnoEconomico.MaxLength = 0 
				colvarAnoEconomico.AutoIncrement = False                
				colvarAnoEconomico.IsNullable = True                
				colvarAnoEconomico.IsPrimaryKey = False                
				colvarAnoEconomico.IsForeignKey = False                
				colvarAnoEconomico.IsReadOnly = False
				tbl.Columns.Add(colvarAnoEconomico)
				
				Dim colvarFKFonteFinanciamento As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarFKFonteFinanciamento.ColumnName = "FK_FonteFinanciamento"                
				colvarFKFonteFinanciamento.DataType = DbType.Int32                
				colvarFKFonteFinanciamento.MaxLength = 0 
				colvarFKFonteFinanciamento.AutoIncrement = False                
				colvarFKFonteFinanciamento.IsNullable = True                
				colvarFKFonteFinanciamento.IsPrimaryKey = False                
				colvarFKFonteFinanciamento.IsForeignKey = False                
				colvarFKFonteFinanciamento.IsReadOnly = False
				tbl.Columns.Add(colvarFKFonteFinanciamento)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarCreatedOn.ColumnName = "CreatedOn"                
				colvarCreatedOn.DataType = DbType.DateTime                
				colvarCreatedOn.MaxLength = 0 
				colvarCreatedOn.AutoIncrement = False                
				colvarCreatedOn.IsNullable = True                
				colvarCreatedOn.IsPrimaryKey = False                
				colvarCreatedOn.IsForeignKey = False                
				colvarCreatedOn.IsReadOnly = False
				tbl.Columns.Add(colvarCreatedOn)
				
				' AnsiString with MaxLength 50 describes a non-Unicode text column of up to 50
				' characters. ModifiedBy has the same shape.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarCreatedBy.ColumnName = "CreatedBy"                
				colvarCreatedBy.DataType = DbType.AnsiString                
				colvarCreatedBy.MaxLength = 50 
				colvarCreatedBy.AutoIncrement = False                
				colvarCreatedBy.IsNullable = True                
				colvarCreatedBy.IsPrimaryKey = False                
				colvarCreatedBy.IsForeignKey = False                
				colvarCreatedBy.IsReadOnly = False
				tbl.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarModifiedOn.ColumnName = "ModifiedOn"                
				colvarModifiedOn.DataType = DbType.DateTime                
				colvarModifiedOn.MaxLength = 0 
				colvarModifiedOn.AutoIncrement = False                
				colvarModifiedOn.IsNullable = True                
				colvarModifiedOn.IsPrimaryKey = False                
				colvarModifiedOn.IsForeignKey = False                
				colvarModifiedOn.IsReadOnly = False
				tbl.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarModifiedBy.ColumnName = "ModifiedBy"                
				colvarModifiedBy.DataType = DbType.AnsiString                
				colvarModifiedBy.MaxLength = 50 
				colvarModifiedBy.AutoIncrement = False                
				colvarModifiedBy.IsNullable = True                
				colvarModifiedBy.IsPrimaryKey = False                
				colvarModifiedBy.IsForeignKey = False                
				colvarModifiedBy.IsReadOnly = False
				tbl.Columns.Add(colvarModifiedBy)
				
				Dim colvarFKLogImpIGEFE As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarFKLogImpIGEFE.ColumnName = "FK_LogImpIGEFE"                
				colvarFKLogImpIGEFE.DataType = DbType.Int32                
				colvarFKLogImpIGEFE.MaxLength = 0 
				colvarFKLogImpIGEFE.AutoIncrement = False                
				colvarFKLogImpIGEFE.IsNullable = True                
				colvarFKLogImpIGEFE.IsPrimaryKey = False                
				colvarFKLogImpIGEFE.IsForeignKey = False                
				colvarFKLogImpIGEFE.IsReadOnly = False
				tbl.Columns.Add(colvarFKLogImpIGEFE)
				
				' BaseSchema is assigned before registration, so from now on Schema returns this
				' table. Registering it under the table name makes it available through the
				' provider by that name.
				BaseSchema = tbl
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_OrcamentoReceita",tbl)
			End If
		End Sub
		
		''' <summary>
		''' Returns a query bound to the schema, building the schema first if needed, so no instance
		''' is required.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' The key is read as a plain Integer because the schema declares it non-nullable.
		''' XmlAttribute makes each mapped property serialize as an attribute named after its
		''' column.
		''' </summary>
		<XmlAttribute("PK_OrcamentoReceita")> _
		Public Property PK_OrcamentoReceita As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_OrcamentoReceita)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_OrcamentoReceita, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola As Integer
			Get
				' A null column comes back as 0, so a stored 0 and a NULL look the same here. For
				' example, with NULL stored, FK_Escola reads 0 and FK_EscolaHasValue reads False.
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not propValue.HasValue Then
					Return 0
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps these flag properties out of serialized output; only the value
		''' properties are written.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EscolaHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setting the flag to False writes NULL. Setting it to True writes 0 only when the
				' column is currently null, so an existing value such as 7 is kept.
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not value Then
					SetColumnValue(Columns.FK_Escola, Nothing)
				Else
				If value And Not propValue.HasValue Then
					SetColumnValue(Columns.FK_Escola,0)
				End If
				End If
			End Set
		End Property
		  
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico As Integer
			Get
				' Uses the same null-to-0 mapping as FK_Escola; check AnoEconomicoHasValue to tell
				' a missing year from 0.
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If Not propValue.HasValue Then
					Return 0
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.AnoEconomico, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If Not value Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				Else
				If value And Not propValue.HasValue Then
					SetColumnValue(Columns.AnoEconomico,0)
				End If
				End If
			End Set
		End Property
		  
		<XmlAttribute("FK_FonteFinanciamento")> _
		Public Property FK_FonteFinanciamento As Integer
			Get
				' Uses the same null-to-0 fallback; FK_FonteFinanciamentoHasValue is the only way
				' to see a NULL.
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
				If Not propValue.HasValue Then
					Return 0
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_FonteFinanciamento, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_FonteFinanciamentoHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
				If Not value Then
					SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
				Else
				If value And Not propValue.HasValue Then
					SetColumnValue(Columns.FK_FonteFinanciamento,0)
				End If
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A null date comes back as 1900-01-01 rather than DateTime.MinValue, so
				' CreatedOnHasValue is the reliable test for NULL.
				Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not propValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else
				If value And Not propValue.HasValue Then
					' Setting the flag to True on a null column stores 1900-01-01, the same value
					' the getter already returns. What CreatedOn reads stays the same, but the
					' column stops being NULL.
					SetColumnValue(Columns.CreatedOn,New DateTime(1900, 1, 1))
				End If
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' Text columns are read as String with no fallback value and have no HasValue
				' companion.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' Uses the same 1900-01-01 fallback as CreatedOn; use ModifiedOnHasValue to detect
				' NULL.
				Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not propValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else
				If value And Not propValue.HasValue Then
					' Like CreatedOnHasValue, this fills a null column with the getter's own
					' fallback date.
					SetColumnValue(Columns.ModifiedOn,New DateTime(1900, 1, 1))
				End If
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
		  
		<XmlAttribute("FK_LogImpIGEFE")> _
		Public Property FK_LogImpIGEFE As Integer
			Get
				' Uses the same 0 fallback as the other Int32 columns; a NULL is visible only
				' through FK_LogImpIGEFEHasValue.
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_LogImpIGEFE)
				If Not propValue.HasValue Then
					Return 0
				Else
					Return propValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_LogImpIGEFE, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_LogImpIGEFEHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_LogImpIGEFE) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_LogImpIGEFE)
				If Not value Then
					SetColumnValue(Columns.FK_LogImpIGEFE, Nothing)
				Else
				If value And Not propValue.HasValue Then
					SetColumnValue(Columns.FK_LogImpIGEFE,0)
				End If
				End If
			End Set
		End Property
		
		#End Region
		
		
		#Region "Columns Struct"
		''' <summary>
		''' Every property getter and setter uses these column names as keys, so each must match a
		''' ColumnName in GetTableSchema exactly. They are Shared fields rather than constants, so
		''' they can be reassigned at run time.
		''' </summary>
		Public Structure Columns
			 ''' <summary>
			 ''' Visual Basic requires a structure to declare at least one instance member. This
			 ''' field meets that rule and is not read anywhere here.
			 ''' </summary>
			 Dim x As Integer
			 Public Shared PK_OrcamentoReceita As String = "PK_OrcamentoReceita"
			 Public Shared FK_Escola As String = "FK_Escola"
			 Public Shared AnoEconomico As String = "AnoEconomico"
			 Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 Public Shared FK_LogImpIGEFE As String = "FK_LogImpIGEFE"
						
		End Structure
		#End Region
		
		#Region "Shared Query Methods"
        ''' <summary>
        ''' Every Integer and DateTime argument goes through the value setters, which always write a
        ''' non-null value, so Insert cannot leave a nullable column NULL. For example, varFK_Escola
        ''' = 0 stores 0, not NULL. PK_OrcamentoReceita is not set, leaving the auto-increment key
        ''' to the database.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_FonteFinanciamento As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_LogImpIGEFE As Integer)
			Dim item As New E_OrcamentoReceita()
			
			item.FK_Escola = varFK_Escola
			
			item.AnoEconomico = varAnoEconomico
			
			item.FK_FonteFinanciamento = varFK_FonteFinanciamento
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.FK_LogImpIGEFE = varFK_LogImpIGEFE
			
		
			' Uses the web request's user name when an HTTP context exists and otherwise the
			' current thread principal's name. That name is passed to Save.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
        ''' <summary>
        ''' Builds a fresh instance instead of loading the existing row, so every column, including
        ''' CreatedOn and CreatedBy, is overwritten with the arguments. The Integer and DateTime
        ''' columns can never be set back to NULL this way.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_OrcamentoReceita As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_FonteFinanciamento As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_LogImpIGEFE As Integer)
			Dim item As New E_OrcamentoReceita()
			
				item.PK_OrcamentoReceita = varPK_OrcamentoReceita
			
				item.FK_Escola = varFK_Escola
			
				item.AnoEconomico = varAnoEconomico
			
				item.FK_FonteFinanciamento = varFK_FonteFinanciamento
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.FK_LogImpIGEFE = varFK_LogImpIGEFE
			
			' IsNew is cleared after all values are set, so Save writes to the existing row
			' identified by varPK_OrcamentoReceita. Without this line, the MarkNew call in the
			' parameterless constructor would make Save insert a new row.
			item.IsNew = False
			
		
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region

        #Region "Columns"        
        ''' <summary>
        ''' Each accessor indexes the schema by position, following the add order in GetTableSchema:
        ''' index 0 is PK_OrcamentoReceita, through index 8 for FK_LogImpIGEFE.
        ''' </summary>
        Public Shared ReadOnly Property PK_OrcamentoReceitaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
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
        
        ''' <summary>
        ''' This index must stay the last one while FK_LogImpIGEFE is the last column added in
        ''' GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property FK_LogImpIGEFEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
        #End Region	
	End Class
End Namespace
