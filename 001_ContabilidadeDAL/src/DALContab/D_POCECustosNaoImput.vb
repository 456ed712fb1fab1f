' Maps the dbo table D_POCECustosNaoImput to a SubSonic ActiveRecord class, and supplies an
' in-memory filter for a typed collection of D_POCECustosNaoImputTipoEnsCusto records. Every
' constructor, and the Schema property, first calls SetSQLProps. That builds the ten-column table
' schema once, stores it in BaseSchema and registers it with the SubSonicProviderContabilidade
' provider, so queries and the column accessors can find the table. Typed properties read and
' write through GetColumnValue and SetColumnValue, keyed by the shared names in the Columns
' structure, and turn database NULLs into 0 or 1 January 1900 with companion HasValue flags. The
' shared Insert and Update helpers fill a fresh instance and call Save with the current web or
' thread user name.
Imports System.Data.Common
Imports System.Web
Imports System.Xml
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_POCECustosNaoImputTipoEnsCusto class.
	''' </summary>
	<Serializable> _
	Public Class D_POCECustosNaoImputTipoEnsCustoCollection
		Inherits ActiveList(Of D_POCECustosNaoImputTipoEnsCusto, D_POCECustosNaoImputTipoEnsCustoCollection)

#Region "Constructors"
		Public Sub New()
			
		End Sub

#End Region


#Region "Quick Find Methods"

#End Region

#Region "Filtering Methods"
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>D_POCECustosNaoImputTipoEnsCustoCollection</returns>
		Public Function Filter() As D_POCECustosNaoImputTipoEnsCustoCollection
			' Walks from the last index down to 0 so that removing an item never shifts the
			' positions of items not yet visited. Walking forward would skip the element that
			' slides into a removed slot.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_POCECustosNaoImputTipoEnsCusto = Me(i)
				' Each condition in wheres is tested against the item's public property of the
				' same name, read by reflection. The item is dropped as soon as one condition
				' fails, so the conditions combine as AND.
				For Each col As SubSonic.Where In wheres
					Dim remove As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(col.ColumnName)
					If (pi.CanRead) Then
						Dim value As Object = pi.GetValue(item, Nothing)
							' Only Comparison.Equals is evaluated; a condition with any other
							' comparison leaves remove False and never removes the item.
							' Object.Equals treats two Nothing values as equal, so a Nothing
							' parameter keeps items whose property is Nothing.
							Select Case col.Comparison
								Case SubSonic.Comparison.Equals
									If (Not Object.Equals(value, col.ParameterValue)) Then
										remove = True
									End If
							End Select
					End If
					If remove Then
						' After removal, Exit For stops testing the remaining conditions on this
						' item, so it is never removed a second time.
						Me.Remove(item)
						Exit For
					End If
				Next
				Next
			' Returns this same instance, now shrunk in place, rather than a new collection, so
			' any caller holding a reference sees the removals.
			Return Me
		End Function


#End Region

	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the D_POCECustosNaoImput table.
	''' </summary>
	<Serializable> _
	Public Class D_POCECustosNaoImput
		Inherits ActiveRecord(Of D_POCECustosNaoImput)
#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds a blank row in a fixed order: schema first, then the base defaults, then MarkNew
		''' so that a later Save inserts instead of updating.
		''' </summary>
		Public Sub New()
			SetSQLProps
			InitSetDefaults
			MarkNew()
		End Sub

		''' <summary>
		''' Skips SetDefaults. When useDatabaseDefaults is True, ForceDefaults is applied instead;
		''' when it is False, the columns get no defaults and the record is only marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps
			If useDatabaseDefaults Then
				ForceDefaults
			End If
			MarkNew()
		End Sub

		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Defaults are applied before LoadByKey, which then looks up the row whose primary key
		''' equals keyID.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps
			InitSetDefaults
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by matching columnName against columnValue. columnName is a database column name
		''' such as those held in the Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps
			InitSetDefaults
			LoadByParam(columnName,columnValue)
		End Sub


		''' <summary>
		''' Called at the start of every constructor and by Schema, because the schema must exist
		''' before any column value is read or set.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"

	''' <summary>
	''' Builds the schema on first access, so the shared column accessors and CreateQuery work even
	''' before any instance has been constructed.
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
			' The IsSchemaInitialized guard makes the build run once per type; later calls return
			' without touching BaseSchema or the provider.
			If(Not IsSchemaInitialized)Then
				'Schema declaration
				Dim schemaTable as TableSchema.Table = New TableSchema.Table("D_POCECustosNaoImput", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPK_PoceCustoNaoImputado As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Columns are added in a fixed order, primary key at index 0 through ModifiedBy at
				' index 9. The index-based column accessors further down depend on this order, so
				' reordering these blocks would make them return the wrong column.
				colvarPK_PoceCustoNaoImputado.ColumnName = "PK_PoceCustoNaoImputado"
				colvarPK_PoceCustoNaoImputado.DataType = DbType.Int32
				colvarPK_PoceCustoNaoImputado.MaxLength = 0
				' AutoIncrement marks the key as generated by the database, which is why Insert
				' never assigns PK_PoceCustoNaoImputado.
				colvarPK_PoceCustoNaoImputado.AutoIncrement = True
				colvarPK_PoceCustoNaoImputado.IsNullable = False
				colvarPK_PoceCustoNaoImputado.IsPrimaryKey = True
				colvarPK_PoceCustoNaoImputado.IsForeignKey = False
				colvarPK_PoceCustoNaoImputado.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarPK_PoceCustoNaoImputado)
				
				Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' AnoLetivo and TipoCustoNaoImput are nullable integers; the properties below
				' expose each as an Integer plus a HasValue flag.
				colvarAnoLetivo.ColumnName = "AnoLetivo"
				colvarAnoLetivo.DataType = DbType.Int32
				colvarAnoLetivo.MaxLength = 0
				colvarAnoLetivo.AutoIncrement = False
				colvarAnoLetivo.IsNullable = True
				colvarAnoLetivo.IsPrimaryKey = False
				colvarAnoLetivo.IsForeignKey = False
				colvarAnoLetivo.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarAnoLetivo)
				
				Dim colvarCodigoPOCESeguncoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCodigoPOCESeguncoNivel.ColumnName = "CodigoPOCESeguncoNivel"
				' AnsiString with MaxLength 50 describes a non-Unicode text column of up to 50
				' characters.
				colvarCodigoPOCESeguncoNivel.DataType = DbType.AnsiString
				colvarCodigoPOCESeguncoNivel.MaxLength = 50
				colvarCodigoPOCESeguncoNivel.AutoIncrement = False
				colvarCodigoPOCESeguncoNivel.IsNullable = True
				colvarCodigoPOCESeguncoNivel.IsPrimaryKey = False
				colvarCodigoPOCESeguncoNivel.IsForeignKey = False
				colvarCodigoPOCESeguncoNivel.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarCodigoPOCESeguncoNivel)
				
				Dim colvarTipoCustoNaoImput As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTipoCustoNaoImput.ColumnName = "TipoCustoNaoImput"
				colvarTipoCustoNaoImput.DataType = DbType.Int32
				colvarTipoCustoNaoImput.MaxLength = 0
				colvarTipoCustoNaoImput.AutoIncrement = False
				colvarTipoCustoNaoImput.IsNullable = True
				colvarTipoCustoNaoImput.IsPrimaryKey = False
				colvarTipoCustoNaoImput.IsForeignKey = False
				colvarTipoCustoNaoImput.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarTipoCustoNaoImput)
				
				Dim colvarCodigoPOCTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCodigoPOCTipoCusto.ColumnName = "CodigoPOCTipoCusto"
				colvarCodigoPOCTipoCusto.DataType = DbType.AnsiString
				colvarCodigoPOCTipoCusto.MaxLength = 50
				colvarCodigoPOCTipoCusto.AutoIncrement = False
				colvarCodigoPOCTipoCusto.IsNullable = True
				colvarCodigoPOCTipoCusto.IsPrimaryKey = False
				colvarCodigoPOCTipoCusto.IsForeignKey = False
				colvarCodigoPOCTipoCusto.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarCodigoPOCTipoCusto)
				
				Dim colvarDescricaoTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDescricaoTipoCusto.ColumnName = "DescricaoTipoCusto"
				colvarDescricaoTipoCusto.DataType = DbType.AnsiString
				colvarDescricaoTipoCusto.MaxLength = 100
				colvarDescricaoTipoCusto.AutoIncrement = False
				colvarDescricaoTipoCusto.IsNullable = True
				colvarDescricaoTipoCusto.IsPrimaryKey = False
				colvarDescricaoTipoCusto.IsForeignKey = False
				colvarDescricaoTipoCusto.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarDescricaoTipoCusto)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' The audit columns CreatedOn through ModifiedBy are ordinary nullable columns in
				' this schema. Insert and Update set them explicitly and also pass a user name to
				' Save.
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 100
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 100
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
					schemaTable.Columns.Add(colvarModifiedBy)
				
				' BaseSchema is what the Schema property returns. Registering the table with the
				' provider under its name lets queries built against that provider find it later.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustosNaoImput",schemaTable)
			End If
		End Sub

		''' <summary>
		''' Returns a SubSonic Query bound to this table's schema, building the schema first if
		''' needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region
	
#Region "Props"
	  
		<XmlAttribute("PK_PoceCustoNaoImputado")> _
		Public Property PK_PoceCustoNaoImputado As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_PoceCustoNaoImputado)
			End Get
		  Set(ByVal value As Integer)
			  SetColumnValue(Columns.PK_PoceCustoNaoImputado, value)
		  End Set
		End Property
		  
		<XmlAttribute("AnoLetivo")> _
		Public Property AnoLetivo As Integer
			Get
				' A NULL AnoLetivo reads as 0, so a stored 0 cannot be told apart from a missing
				' value here; AnoLetivoHasValue distinguishes the two.
				Dim l_ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
				If l_ret.HasValue Then return l_ret.Value Else return 0
			End Get
		  Set(ByVal value As Integer)
			  SetColumnValue(Columns.AnoLetivo, value)
		  End Set
		End Property
		
		''' <summary>
		''' Excluded from XML serialization; it only reports or changes the NULL state of AnoLetivo.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoLetivoHasValue As Boolean
			Get
				Dim l_ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
				If l_ret.HasValue Then Return true Else Return false
			End Get
			Set(ByVal value As Boolean)
				Dim l_val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
				' Setting False writes Nothing, which stores NULL. Setting True acts only when the
				' column is currently NULL and then stores 0; an existing value such as 2015 is
				' kept.
				If (Not value) Then
				SetColumnValue(Columns.AnoLetivo, Nothing)
				Else If value And Not l_val.HasValue Then
				SetColumnValue(Columns.AnoLetivo, 0)
				End If
			End Set
		End Property

		<XmlAttribute("CodigoPOCESeguncoNivel")> _
		Public Property CodigoPOCESeguncoNivel As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoPOCESeguncoNivel)
			End Get
		  Set(ByVal value As String)
			  SetColumnValue(Columns.CodigoPOCESeguncoNivel, value)
		  End Set
		End Property
		  
		<XmlAttribute("TipoCustoNaoImput")> _
		Public Property TipoCustoNaoImput As Integer
			Get
				' NULL reads as 0, the same convention as AnoLetivo; TipoCustoNaoImputHasValue
				' tells the two apart.
				Dim l_ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.TipoCustoNaoImput)
				If l_ret.HasValue Then return l_ret.Value Else return 0
			End Get
		  Set(ByVal value As Integer)
			  SetColumnValue(Columns.TipoCustoNaoImput, value)
		  End Set
		End Property
		
		<XmlIgnore()> _
		Public Property TipoCustoNaoImputHasValue As Boolean
			Get
				Dim l_ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.TipoCustoNaoImput)
				If l_ret.HasValue Then Return true Else Return false
			End Get
			Set(ByVal value As Boolean)
				Dim l_val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.TipoCustoNaoImput)
				' False clears the column to NULL. True on a NULL column stores 0; otherwise the
				' current value stays.
				If (Not value) Then
				SetColumnValue(Columns.TipoCustoNaoImput, Nothing)
				Else If value And Not l_val.HasValue Then
				SetColumnValue(Columns.TipoCustoNaoImput, 0)
				End If
			End Set
		End Property

		<XmlAttribute("CodigoPOCTipoCusto")> _
		Public Property CodigoPOCTipoCusto As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoPOCTipoCusto)
			End Get
		  Set(ByVal value As String)
			  SetColumnValue(Columns.CodigoPOCTipoCusto, value)
		  End Set
		End Property
		  
		<XmlAttribute("DescricaoTipoCusto")> _
		Public Property DescricaoTipoCusto As String
			Get
				Return GetColumnValue(Of String)(Columns.DescricaoTipoCusto)
			End Get
		  Set(ByVal value As String)
			  SetColumnValue(Columns.DescricaoTipoCusto, value)
		  End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim l_ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				' A NULL CreatedOn reads as 1 January 1900, which looks like a real date;
				' CreatedOnHasValue tells whether the column actually holds one.
				If l_ret.HasValue Then return l_ret.Value Else return New DateTime(1900, 1, 1)
			End Get
		  Set(ByVal value As DateTime)
			  SetColumnValue(Columns.CreatedOn, value)
		  End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Dim l_ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If l_ret.HasValue Then Return true Else Return false
			End Get
			Set(ByVal value As Boolean)
				Dim l_val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				' True on a NULL column stores 1 January 1900, the same value the getter reports
				' for NULL. Reading CreatedOn therefore gives the same date before and after,
				' while CreatedOnHasValue changes from False to True.
				If (Not value) Then
				SetColumnValue(Columns.CreatedOn, Nothing)
				Else If value And Not l_val.HasValue Then
				SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
		  Set(ByVal value As String)
			  SetColumnValue(Columns.CreatedBy, value)
		  End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim l_ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				' NULL reads as 1 January 1900, the same convention as CreatedOn.
				If l_ret.HasValue Then return l_ret.Value Else return New DateTime(1900, 1, 1)
			End Get
		  Set(ByVal value As DateTime)
			  SetColumnValue(Columns.ModifiedOn, value)
		  End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				Dim l_ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If l_ret.HasValue Then Return true Else Return false
			End Get
			Set(ByVal value As Boolean)
				Dim l_val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				' False clears the column to NULL. True on a NULL column stores 1 January 1900; an
				' existing date is left unchanged.
				If (Not value) Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
				Else If value And Not l_val.HasValue Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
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
		
#End Region

#Region "Methods"

		''' <summary>
		''' Creates and saves a new row from plain values. The parameters are not nullable, so every
		''' nullable column receives a concrete value and this path cannot store NULL in AnoLetivo,
		''' TipoCustoNaoImput or the dates. Passing 0 stores 0.
		''' </summary>
		Public Shared Sub Insert(ByVal varAnoLetivo As Integer,ByVal varCodigoPOCESeguncoNivel As String,ByVal varTipoCustoNaoImput As Integer,ByVal varCodigoPOCTipoCusto As String,ByVal varDescricaoTipoCusto As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			' The parameterless constructor marks the item new, so Save inserts it and the
			' database assigns the key.
			Dim item As New D_POCECustosNaoImput()
			
				item.AnoLetivo = varAnoLetivo
			
				item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel
			
				item.TipoCustoNaoImput = varTipoCustoNaoImput
			
				item.CodigoPOCTipoCusto = varCodigoPOCTipoCusto
			
				item.DescricaoTipoCusto = varDescricaoTipoCusto
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
			' The audit user name comes from the web request's user when there is an HttpContext,
			' and otherwise from the thread's current principal, so the helper also runs outside
			' ASP.NET.
			If System.Web.HttpContext.Current IsNot Nothing Then
						item.Save(System.Web.HttpContext.Current.User.Identity.Name)
				Else
						item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
				End If
		End Sub
		
		''' <summary>
		''' Overwrites the row identified by varPK_PoceCustoNaoImputado without loading it first.
		''' Every column, including CreatedOn and CreatedBy, is replaced by the arguments, so
		''' callers must pass the current values for any fields they do not intend to change.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_PoceCustoNaoImputado As Integer,ByVal varAnoLetivo As Integer,ByVal varCodigoPOCESeguncoNivel As String,ByVal varTipoCustoNaoImput As Integer,ByVal varCodigoPOCTipoCusto As String,ByVal varDescricaoTipoCusto As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			Dim item As New D_POCECustosNaoImput()
			
				item.PK_PoceCustoNaoImputado = varPK_PoceCustoNaoImputado
			
				item.AnoLetivo = varAnoLetivo
			
				item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel
			
				item.TipoCustoNaoImput = varTipoCustoNaoImput
			
				item.CodigoPOCTipoCusto = varCodigoPOCTipoCusto
			
				item.DescricaoTipoCusto = varDescricaoTipoCusto
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				' The parameterless constructor marked the item new. Setting IsNew to false makes
				' Save issue an update keyed by the primary key instead of an insert.
				item.IsNew = false
			' Picks the user name for Save the same way as Insert: the web user when an
			' HttpContext exists, otherwise the thread principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
						item.Save(System.Web.HttpContext.Current.User.Identity.Name)
				Else
						item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
				End If
		End Sub
		
#End Region
	
#Region "Columns Struct"
	''' <summary>
	''' Each of these accessors returns the schema column at a fixed index, which must match the
	''' order in which GetTableSchema adds the columns.
	''' </summary>
	Public Shared ReadOnly Property PK_PoceCustoNaoImputadoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
	End Property

	Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property

	Public Shared ReadOnly Property CodigoPOCESeguncoNivelColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property

	Public Shared ReadOnly Property TipoCustoNaoImputColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property

	Public Shared ReadOnly Property CodigoPOCTipoCustoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property

	Public Shared ReadOnly Property DescricaoTipoCustoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
	End Property

	Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
	End Property

	Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
	End Property

	Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
	End Property

	Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
	End Property

#End Region

#Region "Columns Struct"
		''' <summary>
		''' Holds the column names as shared strings for use with GetColumnValue, SetColumnValue,
		''' LoadByParam and queries.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member; x fills that
			''' requirement and is not otherwise used here.
			''' </summary>
			Dim x as Integer
		
			 Public Shared PK_PoceCustoNaoImputado As String = "PK_PoceCustoNaoImputado"
			 Public Shared AnoLetivo As String = "AnoLetivo"
			 Public Shared CodigoPOCESeguncoNivel As String = "CodigoPOCESeguncoNivel"
			 Public Shared TipoCustoNaoImput As String = "TipoCustoNaoImput"
			 Public Shared CodigoPOCTipoCusto As String = "CodigoPOCTipoCusto"
			 Public Shared DescricaoTipoCusto As String = "DescricaoTipoCusto"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 
			 
		End Structure
#End Region
	End Class
End Namespace
