' Maps the dbo table D_OrgaoGestao (key, description text and an integer code) to a SubSonic
' ActiveRecord object, and provides a typed list of these records. The record class follows the
' same pattern as the other table classes: a shared schema built once, properties keyed by the
' Columns names, and shared Insert and Update helpers that save under the current user's name. The
' collection's Filter method narrows an already-loaded list in memory. It reads each item's
' property named after each where clause's column by reflection and drops items that fail an
' equality test.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_OrgaoGestao class.
	''' </summary>
	<Serializable()> _
	Public Class D_OrgaoGestaoCollection
		Inherits ActiveList(Of D_OrgaoGestao, D_OrgaoGestaoCollection)

		Public Sub New()
		End Sub

		''' <summary>
		''' Walks the list from the last index to the first, so removing an item never shifts the
		''' items still to be visited. The collection is changed in place and then returned. For
		''' example, with one where Descricao = "A", an item whose Descricao is "B" is removed and
		''' one with "A" stays.
		''' </summary>
		Public Function Filter() As D_OrgaoGestaoCollection
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_OrgaoGestao = Me(i)
				For Each where As SubSonic.Where In wheres
					Dim removeItem As Boolean = False
					' The property is found by exact name, so a where's column name must match a
					' property name such as Descricao or CodigoDAPP, including case.
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only an Equals comparison can remove an item. A where clause with any
						' other comparison leaves every item in place.
						Select Case where.Comparison
							Case SubSonic.Comparison.Equals
								' Object.Equals compares both type and value, so an Integer
								' property value 3 and a parameter given as the string "3" count
								' as different, and the item is removed.
								If Not Object.Equals(val, where.ParameterValue) Then
									removeItem = True
								End If
								Exit Select
						End Select
					End If

					If removeItem Then
						Me.Remove(item)
						' Once an item is removed, its remaining where clauses are skipped.
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the D_OrgaoGestao table.
	''' </summary>
	<Serializable()> _
	Public Class D_OrgaoGestao
		Inherits ActiveRecord(Of D_OrgaoGestao)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema is set up before defaults are applied and the record is marked new.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False, no defaults are applied at all.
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
		''' Loads the row whose PK_OrgaoGestao equals keyID.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		 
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
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property
		
		''' <summary>
		''' The schema is built once and then reused. The column order set here gives the positions
		''' 0 to 2 used by the typed column accessors.
		''' </summary>
		Private Shared Sub GetTableSchema()           
			If Not IsSchemaInitialized Then        
				'Schema Initialization            
				Dim schemaTable As New TableSchema.Table("D_OrgaoGestao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPKOrgaoGestao As New TableSchema.TableColumn(schemaTable)
				colvarPKOrgaoGestao.ColumnName = "PK_OrgaoGestao"
				colvarPKOrgaoGestao.DataType = DbType.Int32
				colvarPKOrgaoGestao.MaxLength = 0
				colvarPKOrgaoGestao.AutoIncrement = True
				colvarPKOrgaoGestao.IsNullable = False
				colvarPKOrgaoGestao.IsPrimaryKey = True
				colvarPKOrgaoGestao.IsForeignKey = False
				colvarPKOrgaoGestao.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarPKOrgaoGestao)
				
				Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarDescricao)
				
				Dim colvarCodigoDAPP As New TableSchema.TableColumn(schemaTable)
				colvarCodigoDAPP.ColumnName = "CodigoDAPP"
				colvarCodigoDAPP.DataType = DbType.Int32
				colvarCodigoDAPP.MaxLength = 0
				colvarCodigoDAPP.AutoIncrement = False
				colvarCodigoDAPP.IsNullable = True
				colvarCodigoDAPP.IsPrimaryKey = False
				colvarCodigoDAPP.IsForeignKey = False
				colvarCodigoDAPP.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarCodigoDAPP)
				
				' The schema is stored in BaseSchema, which the Schema getter tests, and
				' registered with the provider under the table name.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_OrgaoGestao",schemaTable)
			End If
		End Sub
		
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("PK_OrgaoGestao")> _
		Public Property PK_OrgaoGestao() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_OrgaoGestao)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_OrgaoGestao, value)
			End Set
		End Property
		
		<XmlAttribute("Descricao")> _
		Public Property Descricao() As String
			Get
				' A null Descricao is returned as Nothing. The column holds at most 255
				' characters.
				Return GetColumnValue(Of String)(Columns.Descricao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Descricao, value)
			End Set
		End Property
		
		<XmlAttribute("CodigoDAPP")> _
		Public Property CodigoDAPP() As Integer
			Get
				' A null CodigoDAPP reads as 0. CodigoDAPPHasValue tells it apart from a stored
				' zero.
				Dim propCodigoDAPP As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoDAPP)
				If Not propCodigoDAPP.HasValue Then
					Return 0
				Else
					Return propCodigoDAPP.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.CodigoDAPP, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting this to False writes null. Setting it to True writes 0 only if the column is
		''' currently null, so an existing code is kept.
		''' </summary>
		<XmlIgnore()> _
		Public Property CodigoDAPPHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.CodigoDAPP) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim hasVal As Boolean = Not GetColumnValue(Of Integer?)(Columns.CodigoDAPP) Is Nothing
				If Not value Then
					SetColumnValue(Columns.CodigoDAPP, Nothing)
				ElseIf value And Not hasVal Then
					SetColumnValue(Columns.CodigoDAPP, 0)
				End If
			End Set
		End Property
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Position 0 is the key, 1 is Descricao and 2 is CodigoDAPP.
		''' </summary>
		Public Shared ReadOnly Property PK_OrgaoGestaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoDAPPColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		Public Structure Columns
			
			 Dim x As Integer
			 Shared PK_OrgaoGestao As String = "PK_OrgaoGestao"
			 Shared Descricao As String = "Descricao"
			 Shared CodigoDAPP As String = "CodigoDAPP"
			
		End Structure
		
		#End Region
		
		#Region "Methods"
        
        ''' <summary>
        ''' The key is omitted because it is auto-increment. CodigoDAPP always receives a value on
        ''' this path, so it cannot be stored as null here.
        ''' </summary>
        Public Shared Sub Insert(ByVal varDescricao As String,ByVal varCodigoDAPP As Integer)
            Dim item As New D_OrgaoGestao()
            
            item.Descricao = varDescricao
            
            item.CodigoDAPP = varCodigoDAPP
            
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        ''' <summary>
        ''' Builds a fresh object without loading the row, sets all three columns and clears IsNew
        ''' so that Save updates the row with this key instead of inserting a new one.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_OrgaoGestao As Integer,ByVal varDescricao As String,ByVal varCodigoDAPP As Integer)
            Dim item As New D_OrgaoGestao()
            
             item.PK_OrgaoGestao = varPK_OrgaoGestao
            
             item.Descricao = varDescricao
            
             item.CodigoDAPP = varCodigoDAPP
            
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
