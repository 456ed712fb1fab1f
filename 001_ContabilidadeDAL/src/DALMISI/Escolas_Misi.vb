' Maps rows of the dbo.Escolas_MISI table, reached through the SubSonicProviderMISI provider, onto
' Escolas_Misi records and onto lists of them. Every constructor and the Schema property first
' build the table description in GetTableSchema, which registers it with the provider once per
' type. Properties, typed column accessors and queries then all read that shared schema. Property
' values go through the base record's column store, keyed by the names in the Columns structure.
' The shared Insert and Update helpers fill a fresh record and save it under the current web or
' thread user name, while the collection's Filter prunes items already loaded in memory.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALMISI
	''' <summary>
	''' Strongly-typed collection for the Escolas_Misi class.
	''' </summary>
	<Serializable()> _
	Public Class Escolas_MisiCollection
		Inherits ActiveList(Of Escolas_Misi, Escolas_MisiCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Keeps only the items whose property values equal every Equals condition held in wheres;
		''' conditions with any other comparison kind never remove an item. The loop runs from the
		''' last index down, so removing item i does not shift the items still to be visited.
		''' Example: with a where of Nome = "A", an item whose Nome is "B" is removed and the
		''' remaining conditions are skipped for it.
		''' </summary>
		Public Function Filter() As Escolas_MisiCollection
			for i as integer = Me.Count - 1 to 0 step -1
				Dim item as Escolas_Misi = Me(i)
				For Each anObj As Where In wheres
					Dim bRemove As Boolean = False
					' The property lookup ignores case, so a condition named with the database
					' column, such as Agrup_ID or PK_EscolaMISI, still finds the Agrup_Id or
					' Pk_EscolaMISI property.
					Dim pi As PropertyInfo = item.GetType().GetProperty(anObj.ColumnName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
					If pi.CanRead
						Dim val As Object = pi.GetValue(item, Nothing)
						Select case anObj.Comparison
							Case Comparison.Equals
								' Object.Equals compares boxed values, so the parameter must have
								' the property's own type: an Integer 5 matches a Cod_Escola of 5,
								' but a String "5" or a Long 5 does not.
								If Not Object.Equals(val, anObj.ParameterValue) Then
									bRemove = True
								End If    
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						' The item is already removed, so the remaining conditions are not checked
						' against it.
						Exit For
					End If
				Next
			Next
			
			Return Me
			
		End Function
		
	End Class
	
	''' <summary>
	''' This is an ActiveRecord class which wraps the Escolas_MISI table.
	''' </summary>
	<Serializable()> _
	Public Class Escolas_Misi
		Inherits ActiveRecord(Of Escolas_Misi)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates an unsaved record. The schema is built first because the defaults are set on the
		''' columns it declares, and MarkNew flags the record so that Save inserts it.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults True, the defaults come from ForceDefaults instead of
		''' SetDefaults. With False, no defaults are applied before the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID, after the defaults have been set.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row where columnName equals columnValue. columnName is a database column name,
		''' such as the values in Columns.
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
		''' Builds the schema on first use, so static callers like CreateQuery and the typed column
		''' accessors work before any record has been constructed.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property
		
		''' <summary>
		''' Runs its body only while the base reports the schema as uninitialized. It declares the
		''' six columns in a fixed order, stores the result in BaseSchema, and registers it with the
		''' provider under the table name so that queries by that name can resolve it.
		''' </summary>
		Private Shared Sub GetTableSchema()
			
			If Not IsSchemaInitialized
				'Schema declaration
				Dim schema as TableSchema.Table = new TableSchema.Table("Escolas_MISI", TableType.Table, DataService.GetInstance("SubSonicProviderMISI"))
				schema.Columns = new TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPkEscolaMISI as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarPkEscolaMISI.ColumnName = "PK_EscolaMISI"
				colvarPkEscolaMISI.DataType = DbType.Int32
				colvarPkEscolaMISI.MaxLength = 0
				' The database assigns the key, which is why Insert never sets Pk_EscolaMISI.
				colvarPkEscolaMISI.AutoIncrement = true
				colvarPkEscolaMISI.IsNullable = false
				colvarPkEscolaMISI.IsPrimaryKey = true
				colvarPkEscolaMISI.IsForeignKey = false
				colvarPkEscolaMISI.IsReadOnly = false
				schema.Columns.Add(colvarPkEscolaMISI)
				
				Dim colvarCodEscola as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarCodEscola.ColumnName = "Cod_Escola"
				colvarCodEscola.DataType = DbType.Int32
				colvarCodEscola.MaxLength = 0
				colvarCodEscola.AutoIncrement = false
				colvarCodEscola.IsNullable = true
				colvarCodEscola.IsPrimaryKey = false
				colvarCodEscola.IsForeignKey = false
				colvarCodEscola.IsReadOnly = false
				schema.Columns.Add(colvarCodEscola)
				
				Dim colvarAgrupId as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarAgrupId.ColumnName = "Agrup_ID"
				colvarAgrupId.DataType = DbType.Int32
				colvarAgrupId.MaxLength = 0
				colvarAgrupId.AutoIncrement = false
				colvarAgrupId.IsNullable = true
				colvarAgrupId.IsPrimaryKey = false
				colvarAgrupId.IsForeignKey = false
				colvarAgrupId.IsReadOnly = false
				schema.Columns.Add(colvarAgrupId)
				
				Dim colvarNome as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarNome.ColumnName = "Nome"
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 255
				colvarNome.AutoIncrement = false
				colvarNome.IsNullable = true
				colvarNome.IsPrimaryKey = false
				colvarNome.IsForeignKey = false
				colvarNome.IsReadOnly = false
				schema.Columns.Add(colvarNome)
				
				Dim colvarSede as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarSede.ColumnName = "Sede"
				colvarSede.DataType = DbType.AnsiString
				colvarSede.MaxLength = 255
				colvarSede.AutoIncrement = false
				colvarSede.IsNullable = true
				colvarSede.IsPrimaryKey = false
				colvarSede.IsForeignKey = false
				colvarSede.IsReadOnly = false
				schema.Columns.Add(colvarSede)
				
				Dim colvarFreguesia as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarFreguesia.ColumnName = "Freguesia"
				colvarFreguesia.DataType = DbType.AnsiString
				colvarFreguesia.MaxLength = 255
				colvarFreguesia.AutoIncrement = false
				colvarFreguesia.IsNullable = true
				colvarFreguesia.IsPrimaryKey = false
				colvarFreguesia.IsForeignKey = false
				colvarFreguesia.IsReadOnly = false
				schema.Columns.Add(colvarFreguesia)
				
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderMISI").AddSchema("Escolas_MISI",schema)
			End If
		End Sub
		
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		<XmlAttribute("Pk_EscolaMISI")> _
		Public Property Pk_EscolaMISI As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_EscolaMISI)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_EscolaMISI, value)
			End Set
		End Property
		
		<XmlAttribute("Cod_Escola")> _
		Public Property Cod_Escola As Integer
			Get
				' A null column reads back as 0, because Return Nothing in an Integer property
				' yields 0. Use Cod_EscolaHasValue to tell a stored 0 from a null.
				Dim value as System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Cod_Escola)
				if value.HasValue then
					Return value
				else
					Return Nothing
				end if 				
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Cod_Escola, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property [Cod_EscolaHasValue]() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Cod_Escola).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setting False stores null. Setting True stores 0 only when the column is null,
				' and leaves an existing value such as 7 untouched.
				Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Cod_Escola)
				If not value
					SetColumnValue(Columns.Cod_Escola,Nothing)
				ElseIf value and not current.HasValue
					SetColumnValue(Columns.Cod_Escola, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Agrup_Id")> _
		Public Property Agrup_Id As Integer
			Get
				' As with Cod_Escola, a null reads as 0, and Agrup_IdHasValue tells the two apart.
				Dim value as System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Agrup_Id)
				if value.HasValue then
					Return value
				else
					Return Nothing
				end if 				
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Agrup_Id, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property [Agrup_IdHasValue]() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Agrup_Id).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Agrup_Id)
				If not value
					SetColumnValue(Columns.Agrup_Id,Nothing)
				ElseIf value and not current.HasValue
					SetColumnValue(Columns.Agrup_Id, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Nome")> _
		Public Property Nome As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property
		
		<XmlAttribute("Sede")> _
		Public Property Sede As String
			Get
				Return GetColumnValue(Of String)(Columns.Sede)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Sede, value)
			End Set
		End Property
		
		<XmlAttribute("Freguesia")> _
		Public Property Freguesia As String
			Get
				Return GetColumnValue(Of String)(Columns.Freguesia)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Freguesia, value)
			End Set
		End Property
		
		
		#End Region
		

		#Region "Columns Struct"
		''' <summary>
		''' Database column names used as keys for the record's column values. Two of them differ in
		''' case from their property names: Agrup_Id holds Agrup_ID and Pk_EscolaMISI holds
		''' PK_EscolaMISI.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic structure must declare at least one instance member, and this field
			''' provides it; callers use only the shared names.
			''' </summary>
			Dim x As Integer
		Public Shared Pk_EscolaMISI As String = "PK_EscolaMISI"
		Public Shared Cod_Escola As String = "Cod_Escola"
		Public Shared Agrup_Id As String = "Agrup_ID"
		Public Shared Nome As String = "Nome"
		Public Shared Sede As String = "Sede"
		Public Shared Freguesia As String = "Freguesia"
			
		End Structure
		#End Region
		''' <summary>
		''' Saves a new row whose key the database assigns. The Integer parameters cannot carry
		''' null, so Cod_Escola and Agrup_Id are stored as given, including 0.
		''' </summary>
		Public Shared Sub Insert(varCod_Escola As Integer,varAgrup_Id As Integer,varNome As String,varSede As String,varFreguesia As String)
			Dim item As New Escolas_Misi()
			
			item.Cod_Escola = varCod_Escola
				
			item.Agrup_Id = varAgrup_Id
				
			item.Nome = varNome
				
			item.Sede = varSede
				
			item.Freguesia = varFreguesia
				
			' The save is attributed to the request's user when running inside a web request, and
			' otherwise to the thread's current principal.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Writes to the row with key varPk_EscolaMISI without reading it first, assigning every
		''' column from the arguments.
		''' </summary>
		Public Shared Sub Update(varPk_EscolaMISI As Integer,varCod_Escola As Integer,varAgrup_Id As Integer,varNome As String,varSede As String,varFreguesia As String)
			Dim item As New Escolas_Misi()
			
			item.Pk_EscolaMISI = varPk_EscolaMISI
				
			item.Cod_Escola = varCod_Escola
				
			item.Agrup_Id = varAgrup_Id
				
			item.Nome = varNome
				
			item.Sede = varSede
				
			item.Freguesia = varFreguesia
				
			' A record built this way starts out marked new. Clearing IsNew makes Save update the
			' existing row rather than insert another one.
			item.IsNew = false
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Each typed accessor indexes the schema by position, so the indexes must follow the order
		''' of the Columns.Add calls in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property Pk_EscolaMISIColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Cod_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property Agrup_IdColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property SedeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property FreguesiaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		#End Region	

	End Class
	
End Namespace
