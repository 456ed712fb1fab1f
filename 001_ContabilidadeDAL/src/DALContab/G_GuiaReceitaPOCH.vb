' Maps one row of the G_GuiaReceitaPOCH table in the dbo schema to an ActiveRecord object with
' eleven typed properties. The table layout is built once by GetTableSchema and registered with
' the "SubSonicProviderContabilidade" provider. Every constructor triggers that build before
' setting defaults or loading data. Each property reads and writes its column through
' GetColumnValue and SetColumnValue, keyed by the name strings in the Columns structure. Nullable
' non-string columns return a fallback value when empty and have a companion HasValue flag. The
' shared Insert and Update methods fill a fresh instance and save it under the current user's
' name.
Option Explicit On 
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Security
Imports System.Xml.Serialization
Imports System.Threading

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the G_GuiaReceitaPOCH table.
	''' </summary>
	<Serializable> _
	Public Class G_GuiaReceitaPOCH
		Inherits ActiveRecord(Of G_GuiaReceitaPOCH)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds the schema first so the defaults and state calls have table metadata to work on.
		''' It then applies the column defaults and marks the record new, so a later Save issues an
		''' INSERT.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults True, ForceDefaults is used instead of SetDefaults. With False,
		''' no defaults are applied at all, and the object starts with empty columns but is still
		''' marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		Private Sub InitSetDefaults()
			Me.SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID. The defaults are set first, then
		''' overwritten by whatever LoadByKey reads.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
			
		''' <summary>
		''' Loads by matching an arbitrary column. columnName should be one of the Columns name
		''' strings, such as "CodigoPOCH".
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()				
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor and the Schema property route through here, so the table definition
		''' exists before any column access.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
		''' column accessors work even before any instance has been constructed.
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
		''' The IsSchemaInitialized guard makes repeated calls cheap: the columns are built and
		''' registered only while the base schema is not yet initialized.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("G_GuiaReceitaPOCH", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The order in which columns are added below matters. The shared column accessors
				' read Schema.Columns by position, with PK_GuiaReceitaPOCH at index 0 and
				' DeletedBy at index 10.
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPKGuiaReceitaPOCH As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPKGuiaReceitaPOCH.ColumnName = "PK_GuiaReceitaPOCH"
				colvarPKGuiaReceitaPOCH.DataType = DbType.Int32
				colvarPKGuiaReceitaPOCH.MaxLength = 0
				' AutoIncrement with IsPrimaryKey tells the provider that the database generates
				' this key, so a new record does not need to supply it before saving.
				colvarPKGuiaReceitaPOCH.AutoIncrement = True
				colvarPKGuiaReceitaPOCH.IsNullable = False
				colvarPKGuiaReceitaPOCH.IsPrimaryKey = True
				colvarPKGuiaReceitaPOCH.IsForeignKey = False
				colvarPKGuiaReceitaPOCH.IsReadOnly = False
				schema.Columns.Add(colvarPKGuiaReceitaPOCH)
				
				Dim colvarFKGuiaReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKGuiaReceita.ColumnName = "FK_GuiaReceita"
				colvarFKGuiaReceita.DataType = DbType.Int32
				colvarFKGuiaReceita.MaxLength = 0
				colvarFKGuiaReceita.AutoIncrement = False
				colvarFKGuiaReceita.IsNullable = True
				colvarFKGuiaReceita.IsPrimaryKey = False
				' IsForeignKey is False even though the name suggests a link to another table. As
				' a result, no related-record helpers exist for this column in the ForeignKey
				' region.
				colvarFKGuiaReceita.IsForeignKey = False
				colvarFKGuiaReceita.IsReadOnly = False
				schema.Columns.Add(colvarFKGuiaReceita)
				
				Dim colvarCodigoPOCH As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCodigoPOCH.ColumnName = "CodigoPOCH"
				colvarCodigoPOCH.DataType = DbType.AnsiString
				' AnsiString with MaxLength 50 describes a non-Unicode varchar of at most 50
				' characters. The two name columns below follow the same pattern, with limits of
				' 150 and 250.
				colvarCodigoPOCH.MaxLength = 50
				colvarCodigoPOCH.AutoIncrement = False
				colvarCodigoPOCH.IsNullable = True
				colvarCodigoPOCH.IsPrimaryKey = False
				colvarCodigoPOCH.IsForeignKey = False
				colvarCodigoPOCH.IsReadOnly = False
				schema.Columns.Add(colvarCodigoPOCH)
				
				Dim colvarDescricaoProjeto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDescricaoProjeto.ColumnName = "DescricaoProjeto"
				colvarDescricaoProjeto.DataType = DbType.AnsiString
				colvarDescricaoProjeto.MaxLength = 150
				colvarDescricaoProjeto.AutoIncrement = False
				colvarDescricaoProjeto.IsNullable = True
				colvarDescricaoProjeto.IsPrimaryKey = False
				colvarDescricaoProjeto.IsForeignKey = False
				colvarDescricaoProjeto.IsReadOnly = False
				schema.Columns.Add(colvarDescricaoProjeto)
				
				Dim colvarValorPOCH As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarValorPOCH.ColumnName = "ValorPOCH"
				' Stored as a Double, not a decimal type, so values pass through binary floating
				' point on read and write.
				colvarValorPOCH.DataType = DbType.Double
				colvarValorPOCH.MaxLength = 0
				colvarValorPOCH.AutoIncrement = False
				colvarValorPOCH.IsNullable = True
				colvarValorPOCH.IsPrimaryKey = False
				colvarValorPOCH.IsForeignKey = False
				colvarValorPOCH.IsReadOnly = False
				schema.Columns.Add(colvarValorPOCH)
				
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
				
				' BaseSchema is assigned before the provider registration. From this point the
				' Schema property returns this table without rebuilding it, and registering it
				' with the provider under the table name lets queries on that provider resolve it
				' by name.
				BaseSchema = schema
				' add this schema to the provider
				' so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaReceitaPOCH", schema)
			End If
		End Sub
		
		''' <summary>
		''' Goes through the Schema property rather than BaseSchema, so a query can be created
		''' before any instance exists.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("PK_GuiaReceitaPOCH")> _
		Public Property PK_GuiaReceitaPOCH() As Integer
			Get
				' The getter returns an Integer directly because the column is declared
				' non-nullable.
				Return GetColumnValue(Of Integer)(Columns.PK_GuiaReceitaPOCH)
			End Get
			Set
				SetColumnValue(Columns.PK_GuiaReceitaPOCH, value)
			End Set
		End Property
		
		<XmlAttribute("FK_GuiaReceita")> _
		Public Property FK_GuiaReceita() As Integer
			Get
				' A database null comes back as Nothing, which VB converts to 0 for an Integer.
				' The getter therefore cannot tell null from 0, and callers must check
				' FK_GuiaReceitaHasValue to distinguish them. The setter always writes an Integer,
				' so this property alone can never store null.
				If GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita) Is Nothing Then
					Return Nothing
				Else
					Return GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita)
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_GuiaReceita, value)
			End Set
		End Property
		
		
			<XmlIgnore()> _
		Public Property FK_GuiaReceitaHasValue() As Boolean
			Get
				' Reports whether the column holds a value at all, which is the only way to tell a
				' stored 0 from null.
				If GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				' Setting False writes null. Setting True writes 0 only when the column is
				' currently null and leaves an existing value untouched. For example, with a
				' stored 7, setting True keeps 7.
				If Not value Then
					SetColumnValue(Columns.FK_GuiaReceita, Nothing)
				ElseIf value And GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita) Is Nothing Then
					SetColumnValue(Columns.FK_GuiaReceita, CInt(0))
				End If
			End Set
		End Property
		
		<XmlAttribute("CodigoPOCH")> _
		Public Property CodigoPOCH() As String
			Get
				' String columns need no HasValue companion, because a null comes back as Nothing
				' directly.
				Return GetColumnValue(Of String)(Columns.CodigoPOCH)
			End Get
			Set
				SetColumnValue(Columns.CodigoPOCH, value)
			End Set
		End Property
		
		<XmlAttribute("DescricaoProjeto")> _
		Public Property DescricaoProjeto() As String
			Get
				Return GetColumnValue(Of String)(Columns.DescricaoProjeto)
			End Get
			Set
				SetColumnValue(Columns.DescricaoProjeto, value)
			End Set
		End Property
		
		<XmlAttribute("ValorPOCH")> _
		Public Property ValorPOCH() As Double
			Get
				' A null ValorPOCH reads as 0.0, the same value as a stored zero. Use
				' ValorPOCHHasValue to tell the two apart.
				If GetColumnValue(Of Double?)(Columns.ValorPOCH) Is Nothing Then
					Return Nothing
				Else
					Return GetColumnValue(Of Double?)(Columns.ValorPOCH)
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorPOCH, value)
			End Set
		End Property
		
		
			<XmlIgnore()> _
		Public Property ValorPOCHHasValue() As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.ValorPOCH) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				' This follows the same rule as FK_GuiaReceitaHasValue: False clears the column to
				' null, and True fills in 0 only when the column is currently null.
				If Not value Then
					SetColumnValue(Columns.ValorPOCH, Nothing)
				ElseIf value And GetColumnValue(Of Double?)(Columns.ValorPOCH) Is Nothing Then
					SetColumnValue(Columns.ValorPOCH, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null CreatedOn reads as 1 January 1900, a sentinel date. A row actually stored
				' with that date is therefore indistinguishable from null here without
				' CreatedOnHasValue.
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		
			<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					' Setting True on an empty column stores the same 1900-01-01 sentinel that the
					' getter returns for null, so reading back gives an identical value either
					' way.
					SetColumnValue(Columns.CreatedOn, CDate(New DateTime(1900, 1, 1)))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' This uses the same 1900-01-01 fallback as CreatedOn. The ModifiedOnHasValue flag
				' below separates a real value from null.
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		
			<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, CDate(New DateTime(1900, 1, 1)))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				' This uses the same 1900-01-01 fallback as CreatedOn. DeletedOnHasValue reports
				' whether a deletion time was ever stored.
				If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		
			<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
					SetColumnValue(Columns.DeletedOn, CDate(New DateTime(1900, 1, 1)))
				End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		
	#Region "ForeignKey Properties"
	#End Region
		
		
		
		
		#Region "ActiveRecord Methods"
		
			''' <summary>
			''' Every parameter is a non-nullable value or a string. A record created here therefore
			''' gets a concrete integer, number and date in each of those columns, never null, even
			''' when a caller meant "no value".
			''' </summary>
			Public Shared Sub Insert(ByVal varFK_GuiaReceita As Integer,ByVal varCodigoPOCH As String,ByVal varDescricaoProjeto As String,ByVal varValorPOCH As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
		
			' The default constructor marks the item new, so the Save below performs an insert.
			' PK_GuiaReceitaPOCH is not set, because the schema marks it as auto-incremented.
			Dim newItem As New G_GuiaReceitaPOCH()
			
				newItem.FK_GuiaReceita = VarFK_GuiaReceita
				
				newItem.CodigoPOCH = VarCodigoPOCH
				
				newItem.DescricaoProjeto = VarDescricaoProjeto
				
				newItem.ValorPOCH = VarValorPOCH
				
				newItem.CreatedOn = VarCreatedOn
				
				newItem.CreatedBy = VarCreatedBy
				
				newItem.ModifiedOn = VarModifiedOn
				
				newItem.ModifiedBy = VarModifiedBy
				
				newItem.DeletedOn = VarDeletedOn
				
				newItem.DeletedBy = VarDeletedBy
			
			' Outside a web request HttpContext.Current is Nothing, so the user name comes from
			' the thread's principal. Inside a request, the web user's identity name is passed to
			' Save.
			If HttpContext.Current Is Nothing Then
			   Call newItem.Save(Thread.CurrentPrincipal.Identity.Name)
			Else
			   Call newItem.Save(HttpContext.Current.User.Identity.Name)
			End If
		End Sub
		
		
		''' <summary>
		''' Overwrites every column of the row identified by varPK_GuiaReceitaPOCH with the given
		''' arguments, including the Created, Modified and Deleted columns. Callers must pass the
		''' current values of any fields they mean to keep.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_GuiaReceitaPOCH As Integer,ByVal varFK_GuiaReceita As Integer,ByVal varCodigoPOCH As String,ByVal varDescricaoProjeto As String,ByVal varValorPOCH As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			' The row is not loaded first. The item is built in memory with the default
			' constructor, which applies defaults and marks it new, and then every column is
			' assigned.
			Dim updItem As New G_GuiaReceitaPOCH()
		
				updItem.PK_GuiaReceitaPOCH = VarPK_GuiaReceitaPOCH
				
				updItem.FK_GuiaReceita = VarFK_GuiaReceita
				
				updItem.CodigoPOCH = VarCodigoPOCH
				
				updItem.DescricaoProjeto = VarDescricaoProjeto
				
				updItem.ValorPOCH = VarValorPOCH
				
				updItem.CreatedOn = VarCreatedOn
				
				updItem.CreatedBy = VarCreatedBy
				
				updItem.ModifiedOn = VarModifiedOn
				
				updItem.ModifiedBy = VarModifiedBy
				
				updItem.DeletedOn = VarDeletedOn
				
				updItem.DeletedBy = VarDeletedBy
			' Clearing IsNew after the default constructor's MarkNew makes Save issue an update
			' keyed on the primary key set above, instead of inserting a new row.
			updItem.IsNew = False
			
			If HttpContext.Current Is Nothing Then
			   ' This uses the same identity choice as Insert: the thread principal when there is
			   ' no HTTP context, otherwise the web user's name.
			   Call updItem.Save(Thread.CurrentPrincipal.Identity.Name)
			Else
			   Call updItem.Save(HttpContext.Current.User.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Table Columns"
		
		''' <summary>
		''' Each accessor returns the column by position, so these indexes depend on the add order
		''' in GetTableSchema. Reordering the columns there would make these accessors return the
		''' wrong columns.
		''' </summary>
		Public Shared ReadOnly Property PK_GuiaReceitaPOCHColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoPOCHColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoProjetoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorPOCHColumn() As TableSchema.TableColumn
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
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				' Index 10 is the last of the eleven columns added to the schema.
				Return Schema.Columns(10)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' The shared strings here are the names passed to GetColumnValue and SetColumnValue. Each
		''' must equal the ColumnName set in GetTableSchema, or property access will not find its
		''' column.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' A VB Structure must declare at least one instance member, and this field meets that
			 ''' rule. The rest of the structure is shared.
			 ''' </summary>
			 Public x As Integer
			 Public Shared PK_GuiaReceitaPOCH As String = "PK_GuiaReceitaPOCH"
			 Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"
			 Public Shared CodigoPOCH As String = "CodigoPOCH"
			 Public Shared DescricaoProjeto As String = "DescricaoProjeto"
			 Public Shared ValorPOCH As String = "ValorPOCH"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 Public Shared DeletedOn As String = "DeletedOn"
			 Public Shared DeletedBy As String = "DeletedBy"
			
		 End Structure
		 #End Region
		
	End Class
End Namespace
