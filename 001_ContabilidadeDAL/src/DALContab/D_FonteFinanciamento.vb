' Maps one row of the dbo D_FonteFinanciamento table onto a SubSonic ActiveRecord object. A shared
' table schema is built once and registered with the SubSonicProviderContabilidade provider. Every
' constructor, CreateQuery and the positional typed-column accessors then use that schema.
' Instance properties read and write column values by the names held in the Columns structure,
' reporting database nulls as 0, False or 1 January 1900, and the paired HasValue properties
' expose and control the null state. The shared Insert and Update helpers fill a fresh instance
' from their arguments and save it under the current web or thread user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_FonteFinanciamento table.
	''' </summary>
	<Serializable()> _
	Public Class D_FonteFinanciamento
		Inherits ActiveRecord(Of D_FonteFinanciamento)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds a new, unsaved row: the schema must exist before defaults are applied, and
		''' MarkNew makes a later Save insert rather than update.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False no defaults are applied at all, so every column starts
		''' unset; when True, ForceDefaults is used in place of the SetDefaults call the other
		''' constructors make.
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
		''' Loads an existing row whose PK_FonteFinanciamento equals keyID; defaults are applied
		''' before LoadByKey fills the row.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row by matching columnName against columnValue; columnName is expected to be one
		''' of the strings held in Columns.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Called from every constructor, but GetTableSchema returns at once once the schema is
		''' initialized, so after the first call this costs only that check.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
		''' typed column properties work before any instance exists.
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
		''' Describes the table column by column; the order of the Add calls fixes each column's
		''' index, which the typed column properties at the end of the class depend on.
		''' </summary>
		Private Shared Sub GetTableSchema() 
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_FonteFinanciamento", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKFonteFinanciamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Identity primary key: AutoIncrement marks the value as produced by the database,
				' so an insert does not need one supplied.
				colvarPKFonteFinanciamento.ColumnName = "PK_FonteFinanciamento"
				colvarPKFonteFinanciamento.DataType = DbType.Int32
				colvarPKFonteFinanciamento.MaxLength = 0
				colvarPKFonteFinanciamento.AutoIncrement = True
				colvarPKFonteFinanciamento.IsNullable = False
				colvarPKFonteFinanciamento.IsPrimaryKey = True
				colvarPKFonteFinanciamento.IsForeignKey = False
				colvarPKFonteFinanciamento.IsReadOnly = False
				schema.Columns.Add(colvarPKFonteFinanciamento)
				
				Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = False
				colvarAnoEconomico.IsNullable = True
				colvarAnoEconomico.IsPrimaryKey = False
				colvarAnoEconomico.IsForeignKey = False
				colvarAnoEconomico.IsReadOnly = False
				schema.Columns.Add(colvarAnoEconomico)
				
				Dim colvarNumFonteFinanciamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNumFonteFinanciamento.ColumnName = "NumFonteFinanciamento"
				' AnsiString with MaxLength 10 describes a non-Unicode character column of at most
				' 10 characters; the later text columns allow 50.
				colvarNumFonteFinanciamento.DataType = DbType.AnsiString
				colvarNumFonteFinanciamento.MaxLength = 10
				colvarNumFonteFinanciamento.AutoIncrement = False
				colvarNumFonteFinanciamento.IsNullable = True
				colvarNumFonteFinanciamento.IsPrimaryKey = False
				colvarNumFonteFinanciamento.IsForeignKey = False
				colvarNumFonteFinanciamento.IsReadOnly = False
				schema.Columns.Add(colvarNumFonteFinanciamento)
				
				Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 50
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				schema.Columns.Add(colvarDescricao)
				
				Dim colvarFFConjunta As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFFConjunta.ColumnName = "FFConjunta"
				colvarFFConjunta.DataType = DbType.Boolean
				colvarFFConjunta.MaxLength = 0
				colvarFFConjunta.AutoIncrement = False
				colvarFFConjunta.IsNullable = True
				colvarFFConjunta.IsPrimaryKey = False
				colvarFFConjunta.IsForeignKey = False
				colvarFFConjunta.IsReadOnly = False
				schema.Columns.Add(colvarFFConjunta)
				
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
				colvarCreatedBy.MaxLength = 50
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
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarOrdenacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarOrdenacao.ColumnName = "Ordenacao"
				colvarOrdenacao.DataType = DbType.Int32
				colvarOrdenacao.MaxLength = 0
				colvarOrdenacao.AutoIncrement = False
				colvarOrdenacao.IsNullable = True
				colvarOrdenacao.IsPrimaryKey = False
				colvarOrdenacao.IsForeignKey = False
				colvarOrdenacao.IsReadOnly = False
				schema.Columns.Add(colvarOrdenacao)
				
				' Stored in BaseSchema so the Schema property returns it; registering it with the
				' provider under the table name lets later queries find it.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_FonteFinanciamento",schema)
			End If
		End Sub
		
		#End Region
		
		
		#Region "Query Accessor"
		''' <summary>
		''' Returns a query bound to this table, building the schema first if it does not yet exist.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		
		#Region "Columns Struct"
		''' <summary>
		''' Keeps the column names as shared strings so properties, loads and queries refer to
		''' columns through one set of names.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member variable; the
			''' shared name fields alone would not satisfy that.
			''' </summary>
			Dim x As Integer
			Public Shared PK_FonteFinanciamento As String = "PK_FonteFinanciamento"
			Public Shared AnoEconomico As String = "AnoEconomico"
			Public Shared NumFonteFinanciamento As String = "NumFonteFinanciamento"
			Public Shared Descricao As String = "Descricao"
			Public Shared FFConjunta As String = "FFConjunta"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared Ordenacao As String = "Ordenacao"
			
		End Structure
		#End Region
		
		
		#Region "Properties"
		
		''' <summary>
		''' Read as a plain Integer, with no null handling, because the key column is declared not
		''' nullable.
		''' </summary>
		<XmlAttribute("PK_FonteFinanciamento")> _
		Public Property PK_FonteFinanciamento As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FonteFinanciamento)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_FonteFinanciamento, value)
			End Set
		End Property
		
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico As Integer
			Get
				' A database null comes back as an empty Nullable and is reported as 0, so a
				' caller cannot tell null from a stored 0 without AnoEconomicoHasValue.
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.AnoEconomico, value)
			End Set
		End Property
		''' <summary>
		''' XmlIgnore keeps this helper out of XML output, which carries only the column attributes.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue As Boolean 
			Get
		   		If ( GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing ) Then
					Return False
		   		Else
					Return True
				End If
		  	End Get
			Set( ByVal value As Boolean )
		 		' Setting False always writes null; setting True writes 0 only when the column is
		 		' currently null and otherwise leaves the stored value alone. Example: with
		 		' AnoEconomico null, assigning True stores 0, after which the getter returns 0 and
		 		' this property reads True; with AnoEconomico 7 the value stays 7.
		 		Dim checkValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
				If Not value Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				ElseIf value And checkValue Is Nothing Then
			   		SetColumnValue(Columns.AnoEconomico, 0)
				End If
		  	End Set
		 End Property
		
		<XmlAttribute("NumFonteFinanciamento")> _
		Public Property NumFonteFinanciamento As String
			Get
				Return GetColumnValue(Of String)(Columns.NumFonteFinanciamento)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NumFonteFinanciamento, value)
			End Set
		End Property
		
		<XmlAttribute("Descricao")> _
		Public Property Descricao As String
			Get
				Return GetColumnValue(Of String)(Columns.Descricao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Descricao, value)
			End Set
		End Property
		
		<XmlAttribute("FFConjunta")> _
		Public Property FFConjunta As Boolean
			Get
				' Null reads as False, the same as a stored False; FFConjuntaHasValue tells the
				' two apart.
				Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.FFConjunta)
				If Not result.HasValue Then
					Return False
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.FFConjunta, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property FFConjuntaHasValue As Boolean 
			Get
		   		If ( GetColumnValue(Of Nullable(Of Boolean))(Columns.FFConjunta) Is Nothing ) Then
					Return False
		   		Else
					Return True
				End If
		  	End Get
			Set( ByVal value As Boolean )
		 		' Same rule as AnoEconomicoHasValue: False clears to null, and True fills in False
		 		' only when the column is null.
		 		Dim checkValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.FFConjunta)
				If Not value Then
					SetColumnValue(Columns.FFConjunta, Nothing)
				ElseIf value And checkValue Is Nothing Then
			   		SetColumnValue(Columns.FFConjunta, False)
				End If
		  	End Set
		 End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim dtResult As DateTime
				' A null column reads as 1 January 1900; assigning that value back through the
				' setter stores the date itself rather than null, so code copying CreatedOn
				' between rows should check CreatedOnHasValue first.
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If ( result Is Nothing ) Then
					dtResult = New DateTime( 1900, 1, 1 )
				Else
					dtResult = CType(result, DateTime)
				End If
				Return dtResult
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean 
			Get
		   		If ( GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) is Nothing ) Then
					Return False
				Else
					Return True
				End If
		  	End Get
			Set( ByVal value As Boolean )
		 		' Clearing writes null; enabling on a null column writes 1 January 1900, the same
		 		' value the getter reports for null, so the visible value does not change while
		 		' HasValue turns True.
		 		Dim checkValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And checkValue Is Nothing Then
			   		SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
				Dim dtResult As DateTime
				' Same null mapping as CreatedOn: null is reported as 1 January 1900.
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If ( result Is Nothing ) Then
					dtResult = New DateTime( 1900, 1, 1 )
				Else
					dtResult = CType(result, DateTime)
				End If
				Return dtResult
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean 
			Get
		   		If ( GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) is Nothing ) Then
					Return False
				Else
					Return True
				End If
		  	End Get
			Set( ByVal value As Boolean )
		 		' Same rule as CreatedOnHasValue, filling in 1 January 1900 only when the column
		 		' is null.
		 		Dim checkValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And checkValue Is Nothing Then
			   		SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
		
		<XmlAttribute("Ordenacao")> _
		Public Property Ordenacao As Integer
			Get
				' Null reads as 0, indistinguishable from a stored 0 except through
				' OrdenacaoHasValue.
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ordenacao)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Ordenacao, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property OrdenacaoHasValue As Boolean 
			Get
		   		If ( GetColumnValue(Of Nullable(Of Integer))(Columns.Ordenacao) Is Nothing ) Then
					Return False
		   		Else
					Return True
				End If
		  	End Get
			Set( ByVal value As Boolean )
		 		' False clears to null; True sets 0 only when the column is currently null.
		 		Dim checkValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ordenacao)
				If Not value Then
					SetColumnValue(Columns.Ordenacao, Nothing)
				ElseIf value And checkValue Is Nothing Then
			   		SetColumnValue(Columns.Ordenacao, 0)
				End If
		  	End Set
		 End Property
		
		#End Region
		
		
		#Region "Utility Functions"
		
		''' <summary>
		''' Creates and saves a new row; the key is left for the database to assign. The Integer,
		''' Boolean and DateTime columns always receive a non-null value from the arguments, so
		''' passing 0 for varAnoEconomico stores 0, not null.
		''' </summary>
		Public Shared Sub Insert(ByVal varAnoEconomico As Integer, ByVal varNumFonteFinanciamento As String, ByVal varDescricao As String, ByVal varFFConjunta As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varOrdenacao As Integer)
			Dim item As D_FonteFinanciamento = New D_FonteFinanciamento()
			item.AnoEconomico = varAnoEconomico
			item.NumFonteFinanciamento = varNumFonteFinanciamento
			item.Descricao = varDescricao
			item.FFConjunta = varFFConjunta
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.Ordenacao = varOrdenacao
			' Under ASP.NET the current request's user name is passed to Save; otherwise the
			' current thread principal's name is used, so the helper also works outside a web
			' request.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Sets every column of the row with key varPK_FonteFinanciamento from the arguments
		''' without loading it first, so each value must be supplied; for example, passing Nothing
		''' for varDescricao writes null.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_FonteFinanciamento As Integer, ByVal varAnoEconomico As Integer, ByVal varNumFonteFinanciamento As String, ByVal varDescricao As String, ByVal varFFConjunta As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varOrdenacao As Integer)
			Dim item As D_FonteFinanciamento = New D_FonteFinanciamento()
			item.PK_FonteFinanciamento = varPK_FonteFinanciamento
			item.AnoEconomico = varAnoEconomico
			item.NumFonteFinanciamento = varNumFonteFinanciamento
			item.Descricao = varDescricao
			item.FFConjunta = varFFConjunta
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.Ordenacao = varOrdenacao
			' Clearing IsNew makes Save treat the object as an existing row to update by its key
			' instead of a new row to insert.
			item.IsNew = False
			' Same user-name choice as in Insert.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		
		''' <summary>
		''' Each index is the column's position in GetTableSchema's Add order: PK_FonteFinanciamento
		''' is added first, so it is 0, and Ordenacao, added tenth, is 9; reordering the Add calls
		''' would make these properties return other columns.
		''' </summary>
		Public Shared ReadOnly Property PK_FonteFinanciamentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumFonteFinanciamentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property FFConjuntaColumn() As TableSchema.TableColumn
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
		
		Public Shared ReadOnly Property OrdenacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		#End Region	
	End Class
End Namespace
