Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
#Region " M_Clientes "
	#Region "Table Struct"
	''' <summary>
	''' One instance holds one row; column values live in the ActiveRecord base and are reached only
	''' through GetColumnValue and SetColumnValue with the names from Columns.
	''' </summary>
	<Serializable()> _
	Public Class M_Clientes
		Inherits ActiveRecord(Of M_Clientes)
		
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds the schema, applies SetDefaults, then marks the record new so a later Save
		''' inserts rather than updates.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
	
		''' <summary>
		''' Unlike the parameterless constructor, SetDefaults is never called here: with False no
		''' defaults are applied at all, with True ForceDefaults supplies them instead.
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
		''' No MarkNew call here; whether the record counts as new or existing after loading is left
		''' to LoadByKey.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		 
		''' <summary>
		''' Loads by an arbitrary column and value instead of the key; the schema must exist first
		''' so the column name can be resolved.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Every constructor calls this first, and Schema calls it on demand, so column metadata
		''' exists before any property or query uses it.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            GetTableSchema()
		End Sub
		
		''' <summary>
		''' Lazy accessor: if BaseSchema is still unset, it builds the schema on first use, so
		''' static callers such as CreateQuery need no instance.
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
		''' The IsSchemaInitialized guard makes this run its body once per type. The order in which
		''' columns are added fixes their indexes 0 to 9, which the typed column properties below
		''' depend on.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As New TableSchema.Table("M_Clientes", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPKClientes As New TableSchema.TableColumn(schema)
				colvarPKClientes.ColumnName = "PK_Clientes"
				colvarPKClientes.DataType = DbType.Int32
				colvarPKClientes.MaxLength = 0
				' The database assigns the key on insert, which is why Insert never sets
				' PK_Clientes and only Update does.
				colvarPKClientes.AutoIncrement = True
				colvarPKClientes.IsNullable = False
				colvarPKClientes.IsPrimaryKey = True
				colvarPKClientes.IsForeignKey = False
				colvarPKClientes.IsReadOnly = False
				
				schema.Columns.Add(colvarPKClientes)
				
				Dim colvarNome As New TableSchema.TableColumn(schema)
				colvarNome.ColumnName = "Nome"
				' AnsiString maps to a non-Unicode character column; MaxLength 255 is the width
				' SubSonic uses for parameters and validation.
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 255
				colvarNome.AutoIncrement = False
				colvarNome.IsNullable = True
				colvarNome.IsPrimaryKey = False
				colvarNome.IsForeignKey = False
				colvarNome.IsReadOnly = False
				
				schema.Columns.Add(colvarNome)
				
				Dim colvarNIF As New TableSchema.TableColumn(schema)
				colvarNIF.ColumnName = "NIF"
				colvarNIF.DataType = DbType.AnsiString
				colvarNIF.MaxLength = 15
				colvarNIF.AutoIncrement = False
				colvarNIF.IsNullable = True
				colvarNIF.IsPrimaryKey = False
				colvarNIF.IsForeignKey = False
				colvarNIF.IsReadOnly = False
				
				schema.Columns.Add(colvarNIF)
				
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
				colvarCreatedBy.MaxLength = 250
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
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False
				
				schema.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False
				
				schema.Columns.Add(colvarDeletedBy)
				
				Dim colvarAtivo As New TableSchema.TableColumn(schema)
				colvarAtivo.ColumnName = "Ativo"
				colvarAtivo.DataType = DbType.Boolean
				colvarAtivo.MaxLength = 0
				colvarAtivo.AutoIncrement = False
				colvarAtivo.IsNullable = True
				colvarAtivo.IsPrimaryKey = False
				colvarAtivo.IsForeignKey = False
				colvarAtivo.IsReadOnly = False
				
				schema.Columns.Add(colvarAtivo)
				
				' BaseSchema is what Schema returns and what IsSchemaInitialized tests on later
				' calls.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Clientes", schema)
			End If
		End Sub
		
		''' <summary>
		''' Goes through Schema rather than BaseSchema, so calling it before any instance exists
		''' still builds the schema first.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		<XmlAttribute("PK_Clientes")> _
		Public Property PK_Clientes() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_Clientes)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_Clientes, value)
			End Set
		End Property
		 
		<XmlAttribute("Nome")> _
		Public Property Nome() As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property
		 
		<XmlAttribute("NIF")> _
		Public Property NIF() As String
			Get
				Return GetColumnValue(Of String)(Columns.NIF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIF, value)
			End Set
		End Property
		 
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null column reads back as 1 January 1900, so a stored 1900-01-01 and a null
				' look the same here; CreatedOnHasValue is the only way to tell them apart.
				Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not ret.HasValue Then Return New DateTime(1900, 1, 1) Else Return ret.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		''' <summary>
		''' XmlIgnore keeps this helper out of serialized output; only the CreatedOn attribute is
		''' written.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal hasvalue As Boolean)
				' Setter rules: False writes Nothing (database null); True on a null column writes
				' 1900-01-01; True on a column that already holds a date leaves it unchanged. For
				' example, a stored 2010-03-05 stays 2010-03-05 when set to True.
				Dim value = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not hasvalue Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf hasvalue And Not value.HasValue Then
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
				' Same null rule as CreatedOn: null reads back as 1900-01-01.
				Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not ret.HasValue Then Return New DateTime(1900, 1, 1) Else Return ret.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal hasvalue As Boolean)
				' Same three-way rule as CreatedOnHasValue, applied to ModifiedOn.
				Dim value = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not hasvalue Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf hasvalue And Not value.HasValue Then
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
				' Null reads back as 1900-01-01; DeletedOnHasValue separates a real date from
				' null.
				Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not ret.HasValue Then Return New DateTime(1900, 1, 1) Else Return ret.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal hasvalue As Boolean)
				' Same three-way rule as the other HasValue setters, applied to DeletedOn.
				Dim value = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not hasvalue Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf hasvalue And Not value.HasValue Then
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
		 
		<XmlAttribute("Ativo")> _
		Public Property Ativo() As Boolean
			Get
				' A null Ativo reads as False, the same as a stored False; check AtivoHasValue to
				' tell them apart.
				Dim ret = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo)
				If Not ret.HasValue Then Return false Else Return ret.Value
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.Ativo, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property AtivoHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal hasvalue As Boolean)
				' False clears the column to null; True on a null column stores False; True on a
				' column with a value keeps that value.
				Dim value = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo)
				If Not hasvalue Then
					SetColumnValue(Columns.Ativo, Nothing)
				ElseIf hasvalue And Not value.HasValue Then
					SetColumnValue(Columns.Ativo, False)
				End If
			End Set
		End Property
		#End Region
		
		#Region "ObjectDataSource support"
		
		''' <summary>
		''' Used by ObjectDataSource. Every argument is a non-nullable value, so each date and flag
		''' column is written with a value and an insert through here never leaves them null. The
		''' key is left for the database to generate.
		''' </summary>
		Public Shared Sub Insert(ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varAtivo As Boolean)
			Dim item As M_Clientes = New M_Clientes()
			item.Nome = varNome
			item.NIF = varNIF
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			item.Ativo = varAtivo
			' Inside a web request, the request user's name is passed to Save; otherwise the
			' current thread principal's name is used.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Builds a fresh record without reading the existing row, so every column is overwritten
		''' with the given arguments. Any column a caller leaves at its default is saved that way,
		''' for example a date of DateTime.MinValue.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_Clientes As Integer, ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varAtivo As Boolean)
			Dim item As M_Clientes = New M_Clientes()
			item.PK_Clientes = varPK_Clientes
			item.Nome = varNome
			item.NIF = varNIF
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			item.Ativo = varAtivo
			' The constructor marked the record new; clearing IsNew makes Save issue an update
			' keyed on varPK_Clientes instead of inserting a second row.
			item.IsNew = False
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Each typed accessor returns a column by position, so the indexes 0 to 9 must match the
		''' order of Columns.Add calls in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_ClientesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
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
		
		Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' These strings are the column names passed to GetColumnValue and SetColumnValue; each
		''' must match a ColumnName in GetTableSchema exactly.
		''' </summary>
		Public Structure Columns
			Public x As Integer
			Public Shared PK_Clientes as string = "PK_Clientes"
			Public Shared Nome as string = "Nome"
			Public Shared NIF as string = "NIF"
			Public Shared CreatedOn as string = "CreatedOn"
			Public Shared CreatedBy as string = "CreatedBy"
			Public Shared ModifiedOn as string = "ModifiedOn"
			Public Shared ModifiedBy as string = "ModifiedBy"
			Public Shared DeletedOn as string = "DeletedOn"
			Public Shared DeletedBy as string = "DeletedBy"
			Public Shared Ativo as string = "Ativo"
		End Structure
		
		#End Region
    End Class
	#End Region
    
#End Region

#Region " M_CompromissosInventario CUSTOM "
	#Region "Table Struct"
	''' <summary>
	''' A typed SubSonic list of M_CompromissosInventario records with an extra in-memory filter.
	''' </summary>
	<Serializable()> _
	Public Class M_CompromissosInventarioCollection
        Inherits ActiveList(Of M_CompromissosInventario, M_CompromissosInventarioCollection)

        ''' <summary>
        ''' Applies the collection's where conditions to items already loaded and removes the ones
        ''' that fail. Only Equals comparisons can remove an item; a where with any other comparison
        ''' keeps every item. Each where's ColumnName must name a public property of
        ''' M_CompromissosInventario. The filtering happens in place, and the same instance is
        ''' returned for chaining.
        ''' </summary>
        Public Function Filter() As M_CompromissosInventarioCollection
            ' Walking from the last index down means removing an item never shifts the position of
            ' an item still to be visited.
            For index As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_CompromissosInventario = Me(index)
                For Each test As SubSonic.Where In wheres
                    Dim remove As Boolean = False
                    ' Matched by property name, not by column metadata, so a property with a
                    ' different name from its column cannot be filtered.
                    Dim prop = item.GetType().GetProperty(test.ColumnName)
                    If prop.CanRead Then
                        Dim val = prop.GetValue(item, Nothing)
                        Select Case test.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares boxed values, including their types: an
                                ' Integer 5 property tested against a Long 5 parameter counts as
                                ' unequal, so that item is removed.
                                If (Not Object.Equals(val, test.ParameterValue)) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    ' One failed condition is enough to drop the item; Exit For skips the
                    ' remaining wheres for it.
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns the same, now reduced, collection rather than a copy.
            Return Me

        End Function

    End Class
	#End Region
#End Region
End Namespace
