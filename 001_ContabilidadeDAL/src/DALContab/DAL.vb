' Maps the dbo table M_RelacaoContratoCabimento onto a SubSonic ActiveRecord class with a matching
' ActiveList collection, and adds a collection for M_RelacaoNecessidades items. The record class
' builds its column schema once, on first use, and registers it with the
' "SubSonicProviderContabilidade" provider. Every constructor, the Schema property and CreateQuery
' pass through that lazy setup before any column is touched. Typed properties read and write
' columns by the names in the Columns structure, turning database nulls into 0, False or 1 January
' 1900, and companion HasValue properties expose or set the null. The shared Insert and Update
' methods build a record from arguments and save it under the current web user's name, or the
' thread principal's name outside a web request, while each collection's Filter prunes loaded
' items in memory against its Equals conditions.
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab


#Region "M_RelacaoContratoCabimento"

	''' <summary>
    '''  Colecção de objectos M_RelacaoContratoCabimento
    ''' 
    ''' </summary>
    <Serializable()> _
    Public Class M_RelacaoContratoCabimentoCollection
        Inherits ActiveList(Of M_RelacaoContratoCabimento, M_RelacaoContratoCabimentoCollection)
        ''' <summary>
        ''' Removes from this same collection, in place, every item that fails any Equals condition
        ''' in wheres, then returns it. For example, items with FK_ContratoValores 5, 7 and 5 and
        ''' one Equals-5 condition leave the first and third items. With no conditions, nothing is
        ''' removed.
        ''' </summary>
        Public Function Filter() As M_RelacaoContratoCabimentoCollection
            ' Walks from the end so that removing the current item does not shift the positions of
            ' items still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_RelacaoContratoCabimento = Me(i)
                ' Checks every condition for the item. The first one that fails removes the item,
                ' so the conditions act as a logical AND.
                For Each where As Where In Me.wheres
                    Dim isMatch As Boolean = False
                    ' The condition's ColumnName is looked up as a property name on the item's
                    ' runtime type, and the result is used without a check for Nothing. Each
                    ' condition must therefore name an existing public property, whose names here
                    ' equal the column names.
                    Dim _property As PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If _property.CanRead Then
                        ' The value comes through the property getter, not the raw column, so a
                        ' null nullable column compares as its substitute. An Equals-0 condition
                        ' keeps a row whose FK_ContratoValores is null, because the getter returns
                        ' 0.
                        Dim propertyVal As Object = _property.GetValue(item, Nothing)
                        Select Case where.Comparison
                            Case Comparison.Equals
                                ' Despite the name, isMatch marks a mismatch, which is what
                                ' triggers removal. Comparisons other than Equals never remove an
                                ' item. A property value of Nothing matches only a Nothing parameter.
                                If Not Object.Equals(propertyVal, where.ParameterValue) Then
                                    isMatch = True
                                End If
                        End Select
                    End If
                    If isMatch Then
                        Me.Remove(item)
                        ' The item is already gone, so the remaining conditions must not run for
                        ' it again.
                        Exit For
                    End If
                Next
            Next
            ' Returns the same instance, pruned, so calls can be chained. The wheres themselves
            ' are left in place.
            Return Me
        End Function
    End Class
	''' <summary>
    ''' Objecto M_RelacaoContratoCabimento
    ''' 
    ''' </summary>
    <Serializable()> _
    Partial Public Class M_RelacaoContratoCabimento
        Inherits ActiveRecord(Of M_RelacaoContratoCabimento)
		#Region "Constructors"
        ''' <summary>
        ''' Creates an unsaved record with the defaults from SetDefaults. Because it is marked new,
        ''' the first Save inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults supplies the defaults. When it is False,
        ''' neither ForceDefaults nor SetDefaults runs, so the columns start unset. The record is
        ''' still marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
			If useDatabaseDefaults Then ForceDefaults()
            MarkNew()
        End Sub
		''' <summary>
		''' Sole caller of SetDefaults; it is used by the constructors that do not take the
		''' useDatabaseDefaults flag.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

        ''' <summary>
        ''' Sets defaults and then loads the row with this primary-key value, so loaded values
        ''' overwrite the defaults. MarkNew is not called here, unlike the constructors that create
        ''' rows.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column, whose name should be one of the strings in the Columns
        ''' structure so it matches the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub

        ''' <summary>
        ''' Runs first in every constructor, so the schema exists before defaults are applied or a
        ''' row is loaded.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

		#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Lazily builds the schema on first read, so shared members such as the *Column accessors
	    ''' work without any instance having been created.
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
            ' The IsSchemaInitialized guard makes the column list build once per type. Later calls
            ' reuse BaseSchema.
            If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("M_RelacaoContratoCabimento", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKRelacaoContratoCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPKRelacaoContratoCabimento.ColumnName = "PK_RelacaoContratoCabimento"
				colvarPKRelacaoContratoCabimento.DataType = DbType.Int32
				colvarPKRelacaoContratoCabimento.MaxLength = 0
				' An identity primary key. Insert never sets it and leaves it to the database,
				' while Update needs it to find the row.
				colvarPKRelacaoContratoCabimento.AutoIncrement = True
				colvarPKRelacaoContratoCabimento.IsNullable = False
				colvarPKRelacaoContratoCabimento.IsPrimaryKey = True
				colvarPKRelacaoContratoCabimento.IsForeignKey = False
				colvarPKRelacaoContratoCabimento.IsReadOnly = False
				
				schema.Columns.Add(colvarPKRelacaoContratoCabimento)
				
				Dim colvarFk_RelacaoNecessidadeValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFk_RelacaoNecessidadeValor.ColumnName = "Fk_RelacaoNecessidadeValor"
				colvarFk_RelacaoNecessidadeValor.DataType = DbType.Int32
				colvarFk_RelacaoNecessidadeValor.MaxLength = 0
				colvarFk_RelacaoNecessidadeValor.AutoIncrement = False
				' Every column except the key is nullable. The typed getters replace null with 0,
				' False or 1900-01-01, and the HasValue properties reveal the real null.
				colvarFk_RelacaoNecessidadeValor.IsNullable = True
				colvarFk_RelacaoNecessidadeValor.IsPrimaryKey = False
				colvarFk_RelacaoNecessidadeValor.IsForeignKey = False
				colvarFk_RelacaoNecessidadeValor.IsReadOnly = False
				
				schema.Columns.Add(colvarFk_RelacaoNecessidadeValor)
				
				Dim colvarFK_ContratoValores As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_ContratoValores.ColumnName = "FK_ContratoValores"
				colvarFK_ContratoValores.DataType = DbType.Int32
				colvarFK_ContratoValores.MaxLength = 0
				colvarFK_ContratoValores.AutoIncrement = False
				colvarFK_ContratoValores.IsNullable = True
				colvarFK_ContratoValores.IsPrimaryKey = False
				colvarFK_ContratoValores.IsForeignKey = False
				colvarFK_ContratoValores.IsReadOnly = False
				
				schema.Columns.Add(colvarFK_ContratoValores)
				
				Dim colvarRegistoASE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarRegistoASE.ColumnName = "RegistoASE"
				colvarRegistoASE.DataType = DbType.Boolean
				colvarRegistoASE.MaxLength = 0
				colvarRegistoASE.AutoIncrement = False
				colvarRegistoASE.IsNullable = True
				colvarRegistoASE.IsPrimaryKey = False
				colvarRegistoASE.IsForeignKey = False
				colvarRegistoASE.IsReadOnly = False
				
				schema.Columns.Add(colvarRegistoASE)
				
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
				' Non-Unicode text of at most 250 characters. CreatedBy, ModifiedBy and DeletedBy
				' share this definition.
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
				
				' The schema is stored in BaseSchema and then registered with the provider under
				' the table name, so queries through the provider can resolve it later.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RelacaoContratoCabimento", schema)
            End If
        End Sub
		
		''' <summary>
		''' Reading Schema here triggers the lazy schema build if it has not run yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		  
		<XmlAttribute("PK_RelacaoContratoCabimento")> _
		Public Property PK_RelacaoContratoCabimento() As Integer
			Get
				' The key column is not nullable, so it is read directly as Integer without a null
				' check.
				Return GetColumnValue(Of Integer)(Columns.PK_RelacaoContratoCabimento)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_RelacaoContratoCabimento, value)
			End Set
		End Property
		  
		<XmlAttribute("Fk_RelacaoNecessidadeValor")> _
		Public Property Fk_RelacaoNecessidadeValor() As Integer
			Get
				' A null column reads as 0, which cannot be told apart from a stored 0.
				' Fk_RelacaoNecessidadeValorHasValue makes that distinction.
				Dim varValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNecessidadeValor)
				If Not varValue.HasValue Then
					Return 0
				Else
					Return varValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' The setter only takes an Integer, so this property can never write null. Setting
				' HasValue to False is the only way to clear the column.
				SetColumnValue(Columns.Fk_RelacaoNecessidadeValor, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_RelacaoNecessidadeValorHasValue() As Boolean
			Get
				' True exactly when the column holds a non-null value.
				Return Not GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNecessidadeValor) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				' Setting False writes null. Setting True writes 0 only if the column is null, so
				' a column holding 12 stays 12 when HasValue is set to True.
				Dim varValue = GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNecessidadeValor)
				If Not value Then
					SetColumnValue(Columns.Fk_RelacaoNecessidadeValor, Nothing)
				Else If value And varValue Is Nothing Then
					SetColumnValue(Columns.Fk_RelacaoNecessidadeValor, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("FK_ContratoValores")> _
		Public Property FK_ContratoValores() As Integer
			Get
				' Same null-to-0 mapping as Fk_RelacaoNecessidadeValor. FK_ContratoValoresHasValue
				' tells null apart from 0.
				Dim varValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ContratoValores)
				If Not varValue.HasValue Then
					Return 0
				Else
					Return varValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_ContratoValores, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_ContratoValoresHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_ContratoValores) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				' False clears the column to null, and True fills a null with 0 while leaving an
				' existing value alone.
				Dim varValue = GetColumnValue(Of Integer?)(Columns.FK_ContratoValores)
				If Not value Then
					SetColumnValue(Columns.FK_ContratoValores, Nothing)
				Else If value And varValue Is Nothing Then
					SetColumnValue(Columns.FK_ContratoValores, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("RegistoASE")> _
		Public Property RegistoASE() As Boolean
			Get
				' A null flag reads as False. RegistoASEHasValue separates null from a stored
				' False.
				Dim varValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
				If Not varValue.HasValue Then
					Return False
				Else
					Return varValue.Value
				End If
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.RegistoASE, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property RegistoASEHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Boolean?)(Columns.RegistoASE) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a null flag stores False, which is the same value the getter was
				' already reporting.
				Dim varValue = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
				If Not value Then
					SetColumnValue(Columns.RegistoASE, Nothing)
				Else If value And varValue Is Nothing Then
					SetColumnValue(Columns.RegistoASE, False)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result As DateTime
				' A null CreatedOn reads as 1 January 1900. Assigning CreatedOn to itself on such
				' a record therefore stores 1900-01-01 in place of null.
				Dim varValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not varValue.HasValue Then
					result = New System.DateTime(1900, 1, 1)
				Else
					result = varValue.Value
				End If
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a null column stores the same 1 January 1900 value that the
				' getter substitutes for null.
				Dim varValue = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else If value And varValue Is Nothing Then
					SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				' String columns carry no substitution, so a null column reads as Nothing and
				' there is no HasValue companion.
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
				' Same 1900-01-01 substitution for null as CreatedOn. ModifiedOnHasValue tells the
				' two apart.
				Dim varValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not varValue.HasValue Then
					result = New System.DateTime(1900, 1, 1)
				Else
					result = varValue.Value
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
				Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim varValue = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else If value And varValue Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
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
				' Same 1900-01-01 substitution for null as CreatedOn. DeletedOnHasValue tells the
				' two apart.
				Dim varValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not varValue.HasValue Then
					result = New System.DateTime(1900, 1, 1)
				Else
					result = varValue.Value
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
				Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim varValue = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				Else If value And varValue Is Nothing Then
					SetColumnValue(Columns.DeletedOn, New System.DateTime(1900, 1, 1))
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
		
		#Region "Typed Columns"
		
		        
        ''' <summary>
        ''' Builds a new record from the arguments and saves it, which inserts a row. Because the
        ''' parameters are not nullable, the foreign keys, flag and dates are always written as
        ''' values: 0 or a date, never NULL.
        ''' </summary>
        Public Shared Sub Insert(varFk_RelacaoNecessidadeValor As Integer,varFK_ContratoValores As Integer,varRegistoASE As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' This constructor runs SetDefaults and marks the record new, so the following Save
			' inserts rather than updates.
			Dim item As New M_RelacaoContratoCabimento()
			
			item.Fk_RelacaoNecessidadeValor = varFk_RelacaoNecessidadeValor
			
			item.FK_ContratoValores = varFK_ContratoValores
			
			item.RegistoASE = varRegistoASE
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		 	' Inside a web request the request user's name is passed to Save. Otherwise the
		 	' current thread principal's name is passed.
		 	If System.Web.HttpContext.Current IsNot Nothing Then
            	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        	Else
            	item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        	End If
	        
		End Sub
		
        
        ''' <summary>
        ''' Overwrites every column of the row whose key is varPK_RelacaoContratoCabimento with the
        ''' arguments, without reading the row first. Callers must pass all current values, and
        ''' nullable columns cannot be set to null here.
        ''' </summary>
        Public Shared Sub Update(varPK_RelacaoContratoCabimento As Integer,varFk_RelacaoNecessidadeValor As Integer,varFK_ContratoValores As Integer,varRegistoASE As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
		    ' A fresh instance, not a loaded one, so nothing from the existing row is kept apart
		    ' from what the arguments supply.
		    Dim item As New M_RelacaoContratoCabimento()
			
				item.PK_RelacaoContratoCabimento = varPK_RelacaoContratoCabimento
				
				item.Fk_RelacaoNecessidadeValor = varFk_RelacaoNecessidadeValor
				
				item.FK_ContratoValores = varFK_ContratoValores
				
				item.RegistoASE = varRegistoASE
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.DeletedOn = varDeletedOn
				
				item.DeletedBy = varDeletedBy
				
	        ' Set after the assignments so that Save treats the record as an existing row, keyed
	        ' by the primary key, and does not insert a new one.
	        item.IsNew = False
	        ' The user name is chosen the same way as in Insert.
	        If System.Web.HttpContext.Current IsNot Nothing Then
            	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        	Else
            	item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        	End If
        End Sub
		
		#End Region

    	#Region "Schema Accessor"
		
		Public Shared ReadOnly Property PK_RelacaoContratoCabimentoColumn() As TableSchema.TableColumn
			Get
				' The index follows the order of schema.Columns.Add in GetTableSchema. The
				' accessors below follow the same order, from 1 through 9.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_RelacaoNecessidadeValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ContratoValoresColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property RegistoASEColumn() As TableSchema.TableColumn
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
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		#End Region	

        #Region "Columns Struct"
		''' <summary>
		''' The shared strings are the column names passed to GetColumnValue and SetColumnValue.
		''' Each must equal the ColumnName given in GetTableSchema.
		''' </summary>
		Public Structure Columns
			 Public x As Integer
			 ''' <summary>
			 ''' Each string also equals the name of the matching typed property.
			 ''' </summary>
			 Public Shared PK_RelacaoContratoCabimento As String = "PK_RelacaoContratoCabimento" 
			 Public Shared Fk_RelacaoNecessidadeValor As String = "Fk_RelacaoNecessidadeValor" 
			 Public Shared FK_ContratoValores As String = "FK_ContratoValores" 
			 Public Shared RegistoASE As String = "RegistoASE" 
			 Public Shared CreatedOn As String = "CreatedOn" 
			 Public Shared CreatedBy As String = "CreatedBy" 
			 Public Shared ModifiedOn As String = "ModifiedOn" 
			 Public Shared ModifiedBy As String = "ModifiedBy" 
			 Public Shared DeletedOn As String = "DeletedOn" 
			 Public Shared DeletedBy As String = "DeletedBy" 
			End Structure
        #End Region
		
    End Class
	
	
#End Region	

#Region "M_RelacaoNecessidades"

	''' <summary>
    '''  Colecção de objectos M_RelacaoNecessidades
    ''' 
    ''' </summary>
    <Serializable()> _
    Public Class M_RelacaoNecessidadesCollection
        Inherits ActiveList(Of M_RelacaoNecessidades, M_RelacaoNecessidadesCollection)
        ''' <summary>
        ''' Prunes loaded M_RelacaoNecessidades items in place exactly as
        ''' M_RelacaoContratoCabimentoCollection.Filter does. Each condition's ColumnName is looked
        ''' up as a property on the M_RelacaoNecessidades type.
        ''' </summary>
        Public Function Filter() As M_RelacaoNecessidadesCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_RelacaoNecessidades = Me(i)
                For Each where As Where In Me.wheres
                    Dim isMatch As Boolean = False
                    Dim _property As PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If _property.CanRead Then
                        Dim propertyVal As Object = _property.GetValue(item, Nothing)
                        Select Case where.Comparison
                            Case Comparison.Equals
                                ' A differing value, including Nothing against a non-Nothing
                                ' parameter or values of different boxed types, flags the item for
                                ' removal.
                                If Not Object.Equals(propertyVal, where.ParameterValue) Then
                                    isMatch = True
                                End If
                        End Select
                    End If
                    If isMatch Then
                        ' Removing and then leaving the inner loop stops the same item from being
                        ' removed twice when several conditions fail.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class


#End Region

End Namespace
