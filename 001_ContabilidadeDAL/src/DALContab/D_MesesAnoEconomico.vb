' Maps the dbo table D_MesesAnoEconomico, reached through the provider
' "SubSonicProviderContabilidade", to a SubSonic ActiveRecord object. A single shared table schema
' is built on first use by GetTableSchema, kept in BaseSchema and registered with the provider.
' Every constructor, the Schema property, CreateQuery and the typed column accessors go through it
' before anything else. Instance properties read and write column values by the names held in the
' Columns structure. Nullable columns come back as 0, False or 1900-01-01 when empty, and a
' matching HasValue property tells a real value from null. The shared Insert and Update methods
' build an object from their parameters and save it under the current web user's name, or the
' thread principal's name when there is no web request.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_MesesAnoEconomico table.
	''' </summary>
	<Serializable()> _
	Public Class D_MesesAnoEconomico
		Inherits ActiveRecord(Of D_MesesAnoEconomico)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema is set up first because the defaults and column values depend on it. MarkNew
		''' sets the record's new flag, the same flag that Update clears before it saves.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the
		''' parameterless constructor, which always calls SetDefaults.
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
		''' Loads the row whose primary key equals keyID, after the schema and defaults are in
		''' place.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		 
		''' <summary>
		''' Loads the row where columnName equals columnValue. columnName is meant to be one of the
		''' strings in the Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Each constructor calls this first, so the shared schema exists before any column value
		''' is read or written.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on demand when BaseSchema is still Nothing. This lets shared callers
		''' such as CreateQuery and the typed column accessors work before any instance has been
		''' constructed.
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
		''' The IsSchemaInitialized guard means constructing many objects builds the schema only
		''' once. The order of the Columns.Add calls fixes the positions 0 to 9 that the typed
		''' column accessors use, so inserting or reordering a column here shifts those indexes.
		''' </summary>
		Private Shared Sub GetTableSchema()           
			If Not IsSchemaInitialized Then        
				'Schema Initialization            
				Dim schemaTable As New TableSchema.Table("D_MesesAnoEconomico", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPKMesAnoEconomico As New TableSchema.TableColumn(schemaTable)
				colvarPKMesAnoEconomico.ColumnName = "PK_MesAnoEconomico"
				colvarPKMesAnoEconomico.DataType = DbType.Int32
				colvarPKMesAnoEconomico.MaxLength = 0
				colvarPKMesAnoEconomico.AutoIncrement = True
				colvarPKMesAnoEconomico.IsNullable = False
				colvarPKMesAnoEconomico.IsPrimaryKey = True
				colvarPKMesAnoEconomico.IsForeignKey = False
				colvarPKMesAnoEconomico.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarPKMesAnoEconomico)
				
				Dim colvarMes As New TableSchema.TableColumn(schemaTable)
				colvarMes.ColumnName = "Mes"
				colvarMes.DataType = DbType.Int32
				colvarMes.MaxLength = 0
				colvarMes.AutoIncrement = False
				colvarMes.IsNullable = True
				colvarMes.IsPrimaryKey = False
				colvarMes.IsForeignKey = False
				colvarMes.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarMes)
				
				Dim colvarBloqueado As New TableSchema.TableColumn(schemaTable)
				colvarBloqueado.ColumnName = "Bloqueado"
				colvarBloqueado.DataType = DbType.Boolean
				colvarBloqueado.MaxLength = 0
				colvarBloqueado.AutoIncrement = False
				colvarBloqueado.IsNullable = True
				colvarBloqueado.IsPrimaryKey = False
				colvarBloqueado.IsForeignKey = False
				colvarBloqueado.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarBloqueado)
				
				Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = False
				colvarAnoEconomico.IsNullable = True
				colvarAnoEconomico.IsPrimaryKey = False
				colvarAnoEconomico.IsForeignKey = False
				colvarAnoEconomico.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarAnoEconomico)
				
				Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
				colvarFKEscola.ColumnName = "FK_Escola"
				colvarFKEscola.DataType = DbType.Int32
				colvarFKEscola.MaxLength = 0
				colvarFKEscola.AutoIncrement = False
				colvarFKEscola.IsNullable = True
				colvarFKEscola.IsPrimaryKey = False
				colvarFKEscola.IsForeignKey = False
				colvarFKEscola.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarFKEscola)
				
				Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarCreatedOn)
				
				' CreatedBy and ModifiedBy are the only text columns, declared as AnsiString with
				' a maximum length of 50.
				Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarDataParaBloqueio As New TableSchema.TableColumn(schemaTable)
				colvarDataParaBloqueio.ColumnName = "DataParaBloqueio"
				colvarDataParaBloqueio.DataType = DbType.DateTime
				colvarDataParaBloqueio.MaxLength = 0
				colvarDataParaBloqueio.AutoIncrement = False
				colvarDataParaBloqueio.IsNullable = True
				colvarDataParaBloqueio.IsPrimaryKey = False
				colvarDataParaBloqueio.IsForeignKey = False
				colvarDataParaBloqueio.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarDataParaBloqueio)
				
				' BaseSchema is assigned here, and the Schema getter tests it. The schema is then
				' registered under the table name so that queries against this provider can
				' resolve the table.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_MesesAnoEconomico",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Returns a new query bound to the shared schema, building the schema first if necessary.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' The key column is read as a plain Integer because the schema declares it not nullable.
		''' </summary>
		<XmlAttribute("PK_MesAnoEconomico")> _
		Public Property PK_MesAnoEconomico() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_MesAnoEconomico)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_MesAnoEconomico, value)
			End Set
		End Property
		
		<XmlAttribute("Mes")> _
		Public Property Mes() As Integer
			Get
				' A null Mes reads as 0, so this getter alone cannot tell null from a stored zero.
				' Use MesHasValue for that.
				Dim propMes As Integer? = GetColumnValue(Of Integer?)(Columns.Mes)
				If Not propMes.HasValue Then
					Return 0
				Else
					Return propMes.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Mes, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting this to False writes null. Setting it to True writes 0 only when the column is
		''' currently null. For example, a stored 7 stays 7, while a null becomes 0. Setting True
		''' never overwrites an existing value.
		''' </summary>
		<XmlIgnore()> _
		Public Property MesHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.Mes) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim hasVal As Boolean = Not GetColumnValue(Of Integer?)(Columns.Mes) Is Nothing
				If Not value Then
					SetColumnValue(Columns.Mes, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.Mes, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Bloqueado")> _
		Public Property Bloqueado() As Boolean
			Get
				' A null Bloqueado reads as False, the same as a stored False. BloqueadoHasValue
				' separates the two.
				Dim propBloqueado As Boolean? = GetColumnValue(Of Boolean?)(Columns.Bloqueado)
				If Not propBloqueado.HasValue Then
					Return False
				Else
					Return propBloqueado.Value
				End If
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.Bloqueado, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property BloqueadoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Boolean?)(Columns.Bloqueado) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim hasVal As Boolean = Not GetColumnValue(Of Boolean?)(Columns.Bloqueado) Is Nothing
				If Not value Then
					SetColumnValue(Columns.Bloqueado, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.Bloqueado, False)
				End If
			End Set
		End Property
		
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico() As Integer
			Get
				' A null AnoEconomico reads as 0. AnoEconomicoHasValue tells it apart from a
				' stored zero.
				Dim propAnoEconomico As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If Not propAnoEconomico.HasValue Then
					Return 0
				Else
					Return propAnoEconomico.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.AnoEconomico, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim hasVal As Boolean = Not GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing
				If Not value Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.AnoEconomico, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola() As Integer
			Get
				' A null FK_Escola reads as 0. The schema does not mark this column as a foreign
				' key.
				Dim propFK_Escola As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not propFK_Escola.HasValue Then
					Return 0
				Else
					Return propFK_Escola.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_EscolaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim hasVal As Boolean = Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing
				If Not value Then
					SetColumnValue(Columns.FK_Escola, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.FK_Escola, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null CreatedOn reads as 1900-01-01. Setting CreatedOnHasValue to True on a
				' null column stores that same date, so afterwards the getter returns identical
				' values either way.
				Dim propCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not propCreatedOn.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return propCreatedOn.Value
				End If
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
				Dim hasVal As Boolean = Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				' Text columns have no substitute value, so a null column is returned as Nothing.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' A null ModifiedOn reads as 1900-01-01. ModifiedOnHasValue distinguishes it from
				' a stored date.
				Dim propModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not propModifiedOn.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return propModifiedOn.Value
				End If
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
				Dim hasVal As Boolean = Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not hasVal Then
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
		
		<XmlAttribute("DataParaBloqueio")> _
		Public Property DataParaBloqueio() As DateTime
			Get
				' A null DataParaBloqueio reads as 1900-01-01. Setting DataParaBloqueioHasValue to
				' True on a null column stores that same placeholder date.
				Dim propDataParaBloqueio As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataParaBloqueio)
				If Not propDataParaBloqueio.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return propDataParaBloqueio.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DataParaBloqueio, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DataParaBloqueioHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.DataParaBloqueio) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim hasVal As Boolean = Not GetColumnValue(Of DateTime?)(Columns.DataParaBloqueio) Is Nothing
				If Not value Then
					SetColumnValue(Columns.DataParaBloqueio, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.DataParaBloqueio, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		#End Region
		
		
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Each typed accessor returns the column by its position in the schema. For example, index
		''' 0 is PK_MesAnoEconomico and index 9 is DataParaBloqueio, matching the order of the Add
		''' calls in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_MesAnoEconomicoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property BloqueadoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataParaBloqueioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' The shared string fields hold the exact database column names passed to GetColumnValue,
		''' SetColumnValue and LoadByParam.
		''' </summary>
		Public Structure Columns
			
			 Dim x As Integer
			 Shared PK_MesAnoEconomico As String = "PK_MesAnoEconomico"
			 Shared Mes As String = "Mes"
			 Shared Bloqueado As String = "Bloqueado"
			 Shared AnoEconomico As String = "AnoEconomico"
			 Shared FK_Escola As String = "FK_Escola"
			 Shared CreatedOn As String = "CreatedOn"
			 Shared CreatedBy As String = "CreatedBy"
			 Shared ModifiedOn As String = "ModifiedOn"
			 Shared ModifiedBy As String = "ModifiedBy"
			 Shared DataParaBloqueio As String = "DataParaBloqueio"
			
		End Structure
		
		#End Region
		
		#Region "Update PK Collections"
        
		#End Region
        
		#Region "Deep Save"
        
		#End Region
		
		#Region "Methods"
        
        ''' <summary>
        ''' Every non-key column is assigned from a parameter, and value types cannot be Nothing. So
        ''' this path never leaves Mes, Bloqueado, AnoEconomico, FK_Escola or the date columns null.
        ''' A caller wanting null must use an instance and the HasValue properties.
        ''' </summary>
        Public Shared Sub Insert(ByVal varMes As Integer,ByVal varBloqueado As Boolean,ByVal varAnoEconomico As Integer,ByVal varFK_Escola As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDataParaBloqueio As DateTime)
            Dim item As New D_MesesAnoEconomico()
            
            item.Mes = varMes
            
            item.Bloqueado = varBloqueado
            
            item.AnoEconomico = varAnoEconomico
            
            item.FK_Escola = varFK_Escola
            
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.DataParaBloqueio = varDataParaBloqueio
            
            ' The name passed to Save comes from the web request's user when a request is present.
            ' Otherwise it comes from the current thread's principal, for example in a batch or
            ' desktop process.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        ''' <summary>
        ''' Builds a fresh object without loading the existing row and assigns every column,
        ''' including the key. The whole row is written from the parameters, so any column the
        ''' caller leaves at its default value overwrites what was stored.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_MesAnoEconomico As Integer,ByVal varMes As Integer,ByVal varBloqueado As Boolean,ByVal varAnoEconomico As Integer,ByVal varFK_Escola As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDataParaBloqueio As DateTime)
            Dim item As New D_MesesAnoEconomico()
            
             item.PK_MesAnoEconomico = varPK_MesAnoEconomico
            
             item.Mes = varMes
            
             item.Bloqueado = varBloqueado
            
             item.AnoEconomico = varAnoEconomico
            
             item.FK_Escola = varFK_Escola
            
             item.CreatedOn = varCreatedOn
            
             item.CreatedBy = varCreatedBy
            
             item.ModifiedOn = varModifiedOn
            
             item.ModifiedBy = varModifiedBy
            
             item.DataParaBloqueio = varDataParaBloqueio
            
            ' The object was constructed as new. Clearing IsNew here makes Save treat it as an
            ' existing row, identified by the key set above, rather than inserting a copy.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
		#End Region
	End Class
End Namespace
