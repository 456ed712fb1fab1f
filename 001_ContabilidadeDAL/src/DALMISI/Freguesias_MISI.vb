' Maps rows of the dbo.Freguesias_MISI table, through the SubSonicProviderMISI provider, onto
' Freguesias_MISI records and onto lists of them. GetTableSchema builds and registers the
' six-column table description once per type, and every constructor, the Schema property,
' CreateQuery and the typed column accessors depend on it. Properties read and write the base
' record's column store by the names in Columns, and here those names equal the property names
' exactly. The shared Insert and Update helpers save a filled record under the current web or
' thread user name, and the collection's Filter narrows loaded items in memory.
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
	''' Strongly-typed collection for the Freguesias_MISI class.
	''' </summary>
	<Serializable()> _
	Public Class Freguesias_MISICollection
		Inherits ActiveList(Of Freguesias_MISI, Freguesias_MISICollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Removes every item that fails an Equals condition in wheres; other comparison kinds
		''' leave items in place. The loop walks backwards so that a removal never skips the next
		''' item. Example: for IDWinga = 3, an item with IDWinga 0, or with a null that reads as 0,
		''' is removed.
		''' </summary>
		Public Function Filter() As Freguesias_MISICollection
			for i as integer = Me.Count - 1 to 0 step -1
				Dim item as Freguesias_MISI = Me(i)
				For Each anObj As Where In wheres
					Dim bRemove As Boolean = False
					' The lookup is case-sensitive, so a condition's ColumnName must spell the
					' property exactly, as in FreguesiaAscii; here the column and property names
					' coincide.
					Dim pi As PropertyInfo = item.GetType().GetProperty(anObj.ColumnName)
					If pi.CanRead
						Dim val As Object = pi.GetValue(item, Nothing)
						Select case anObj.Comparison
							Case Comparison.Equals
								' The boxed value and the parameter must share a type to compare
								' equal; an Integer 3 does not equal a String "3".
								If Not Object.Equals(val, anObj.ParameterValue) Then
									bRemove = True
								End If    
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						' Once the item is removed, its remaining conditions are skipped.
						Exit For
					End If
				Next
			Next
			
			Return Me
			
		End Function
		
	End Class
	
	''' <summary>
	''' This is an ActiveRecord class which wraps the Freguesias_MISI table.
	''' </summary>
	<Serializable()> _
	Public Class Freguesias_MISI
		Inherits ActiveRecord(Of Freguesias_MISI)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds the schema before anything else, because the defaults are set on its columns.
		''' MarkNew then makes Save perform an insert.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' True applies the database defaults through ForceDefaults; False leaves the columns
		''' without any defaults before the record is marked new.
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
		''' Sets the defaults, then loads the row with primary key keyID.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Sets the defaults, then loads the row where the named database column equals
		''' columnValue.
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
		''' Builds the schema lazily, so static members can be used before any record exists.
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
		''' Guarded by IsSchemaInitialized, so the columns are declared only once. The order of the
		''' Columns.Add calls fixes the indexes used by the typed column accessors, and the schema
		''' is registered with the provider under the table name for later queries.
		''' </summary>
		Private Shared Sub GetTableSchema()
			
			If Not IsSchemaInitialized
				'Schema declaration
				Dim schema as TableSchema.Table = new TableSchema.Table("Freguesias_MISI", TableType.Table, DataService.GetInstance("SubSonicProviderMISI"))
				schema.Columns = new TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPK_FreguesiasMISI as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarPK_FreguesiasMISI.ColumnName = "PK_FreguesiasMISI"
				colvarPK_FreguesiasMISI.DataType = DbType.Int32
				colvarPK_FreguesiasMISI.MaxLength = 0
				' The database generates this key, so Insert leaves PK_FreguesiasMISI unset.
				colvarPK_FreguesiasMISI.AutoIncrement = true
				colvarPK_FreguesiasMISI.IsNullable = false
				colvarPK_FreguesiasMISI.IsPrimaryKey = true
				colvarPK_FreguesiasMISI.IsForeignKey = false
				colvarPK_FreguesiasMISI.IsReadOnly = false
				schema.Columns.Add(colvarPK_FreguesiasMISI)
				
				Dim colvarCodFreg as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarCodFreg.ColumnName = "CodFreg"
				' CodFreg is a text code limited to 50 characters, unlike the 255 of the other
				' text columns.
				colvarCodFreg.DataType = DbType.AnsiString
				colvarCodFreg.MaxLength = 50
				colvarCodFreg.AutoIncrement = false
				colvarCodFreg.IsNullable = true
				colvarCodFreg.IsPrimaryKey = false
				colvarCodFreg.IsForeignKey = false
				colvarCodFreg.IsReadOnly = false
				schema.Columns.Add(colvarCodFreg)
				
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
				
				Dim colvarFreguesiaAscii as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarFreguesiaAscii.ColumnName = "FreguesiaAscii"
				colvarFreguesiaAscii.DataType = DbType.AnsiString
				colvarFreguesiaAscii.MaxLength = 255
				colvarFreguesiaAscii.AutoIncrement = false
				colvarFreguesiaAscii.IsNullable = true
				colvarFreguesiaAscii.IsPrimaryKey = false
				colvarFreguesiaAscii.IsForeignKey = false
				colvarFreguesiaAscii.IsReadOnly = false
				schema.Columns.Add(colvarFreguesiaAscii)
				
				Dim colvarIDWinga as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarIDWinga.ColumnName = "IDWinga"
				colvarIDWinga.DataType = DbType.Int32
				colvarIDWinga.MaxLength = 0
				colvarIDWinga.AutoIncrement = false
				colvarIDWinga.IsNullable = true
				colvarIDWinga.IsPrimaryKey = false
				colvarIDWinga.IsForeignKey = false
				colvarIDWinga.IsReadOnly = false
				schema.Columns.Add(colvarIDWinga)
				
				Dim colvarObservacoes as TableSchema.TableColumn = new TableSchema.TableColumn(schema)
				colvarObservacoes.ColumnName = "Observacoes"
				colvarObservacoes.DataType = DbType.AnsiString
				colvarObservacoes.MaxLength = 255
				colvarObservacoes.AutoIncrement = false
				colvarObservacoes.IsNullable = true
				colvarObservacoes.IsPrimaryKey = false
				colvarObservacoes.IsForeignKey = false
				colvarObservacoes.IsReadOnly = false
				schema.Columns.Add(colvarObservacoes)
				
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderMISI").AddSchema("Freguesias_MISI",schema)
			End If
		End Sub
		
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		<XmlAttribute("PK_FreguesiasMISI")> _
		Public Property PK_FreguesiasMISI As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FreguesiasMISI)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_FreguesiasMISI, value)
			End Set
		End Property
		
		<XmlAttribute("CodFreg")> _
		Public Property CodFreg As String
			Get
				Return GetColumnValue(Of String)(Columns.CodFreg)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CodFreg, value)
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
		
		<XmlAttribute("FreguesiaAscii")> _
		Public Property FreguesiaAscii As String
			Get
				Return GetColumnValue(Of String)(Columns.FreguesiaAscii)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.FreguesiaAscii, value)
			End Set
		End Property
		
		<XmlAttribute("IDWinga")> _
		Public Property IDWinga As Integer
			Get
				' A null IDWinga is returned as 0, because Return Nothing in an Integer property
				' yields 0. Check IDWingaHasValue to tell the two apart.
				Dim value as System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IDWinga)
				if value.HasValue then
					Return value
				else
					Return Nothing
				end if 				
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.IDWinga, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property [IDWingaHasValue]() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IDWinga).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setting False writes null. Setting True writes 0 only if the column is currently
				' null, so an existing value such as 12 is kept.
				Dim current As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IDWinga)
				If not value
					SetColumnValue(Columns.IDWinga,Nothing)
				ElseIf value and not current.HasValue
					SetColumnValue(Columns.IDWinga, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Observacoes")> _
		Public Property Observacoes As String
			Get
				Return GetColumnValue(Of String)(Columns.Observacoes)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Observacoes, value)
			End Set
		End Property
		
		
		#End Region
		

		#Region "Columns Struct"
		''' <summary>
		''' Database column names that key the record's values; each matches its property name
		''' exactly.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic structure needs at least one instance member, and this field supplies
			''' it.
			''' </summary>
			Dim x As Integer
		Public Shared PK_FreguesiasMISI As String = "PK_FreguesiasMISI"
		Public Shared CodFreg As String = "CodFreg"
		Public Shared Freguesia As String = "Freguesia"
		Public Shared FreguesiaAscii As String = "FreguesiaAscii"
		Public Shared IDWinga As String = "IDWinga"
		Public Shared Observacoes As String = "Observacoes"
			
		End Structure
		#End Region
		''' <summary>
		''' Inserts a new row and lets the database assign its key. varIDWinga is an Integer, so
		''' IDWinga is stored as a number, 0 included, and never as null.
		''' </summary>
		Public Shared Sub Insert(varCodFreg As String,varFreguesia As String,varFreguesiaAscii As String,varIDWinga As Integer,varObservacoes As String)
			Dim item As New Freguesias_MISI()
			
			item.CodFreg = varCodFreg
				
			item.Freguesia = varFreguesia
				
			item.FreguesiaAscii = varFreguesiaAscii
				
			item.IDWinga = varIDWinga
				
			item.Observacoes = varObservacoes
				
			' Attributes the save to the web request's user when inside a request, and otherwise
			' to the thread principal.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Writes the given values into the row keyed by varPK_FreguesiasMISI without loading it
		''' first, assigning every column from the arguments.
		''' </summary>
		Public Shared Sub Update(varPK_FreguesiasMISI As Integer,varCodFreg As String,varFreguesia As String,varFreguesiaAscii As String,varIDWinga As Integer,varObservacoes As String)
			Dim item As New Freguesias_MISI()
			
			item.PK_FreguesiasMISI = varPK_FreguesiasMISI
				
			item.CodFreg = varCodFreg
				
			item.Freguesia = varFreguesia
				
			item.FreguesiaAscii = varFreguesiaAscii
				
			item.IDWinga = varIDWinga
				
			item.Observacoes = varObservacoes
				
			' Clearing IsNew turns the save into an update of the existing row instead of an
			' insert.
			item.IsNew = false
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Returns the column by its position in the schema, so it must stay in step with the order
		''' in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_FreguesiasMISIColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodFregColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FreguesiaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property FreguesiaAsciiColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property IDWingaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		#End Region	

	End Class
	
End Namespace
