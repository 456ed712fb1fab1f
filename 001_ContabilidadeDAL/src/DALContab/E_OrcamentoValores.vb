' Maps one row of the E_OrcamentoValores table (in the dbo schema) to an object through SubSonic's
' ActiveRecord, using the "SubSonicProviderContabilidade" provider. The table definition is built
' once by GetTableSchema, kept in BaseSchema and registered with the provider. Every constructor
' reaches it through SetSQLProps before applying defaults or loading a row. Properties read and
' write column values by the names held in the Columns structure. Each nullable numeric or date
' column appears as a non-nullable value with a fallback, plus a companion HasValue flag. The
' shared Insert and Update methods fill a fresh instance and save it under the current user's
' name.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the E_OrcamentoValores table.
	''' </summary>
	<Serializable> _
	Public Class E_OrcamentoValores
		Inherits ActiveRecord(Of E_OrcamentoValores)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates an unsaved record: the schema is ensured first, then the base class defaults are
		''' applied, and MarkNew flags the object so a later Save inserts rather than updates.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults False, no defaults are applied at all, because InitSetDefaults
		''' is not called on this path; with True, ForceDefaults is used instead.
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
		''' Loads an existing row by primary key; MarkNew is not called here, so the object keeps
		''' whatever new/old state the load leaves it in.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row whose single named column equals columnValue; columnName should be one of
		''' the strings in the Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Safe to call from every constructor and from Schema, because GetTableSchema does nothing
		''' once IsSchemaInitialized is true.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
#End Region
		
#Region "Schema and Query Accessor"
		''' <summary>
		''' Lazily builds the schema when BaseSchema is still Nothing, so shared callers such as
		''' CreateQuery or the typed column accessors can run before any instance exists.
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
		''' The order of the Columns.Add calls below fixes each column's index, and the typed column
		''' accessors rely on it: PK_OrcamentoValor is 0, FK_Orcamento is 1, and so on up to
		''' ModifiedBy at 10. Reordering or inserting a column here shifts those indexes.
		''' </summary>
		Private Shared Sub GetTableSchema()			
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("E_OrcamentoValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = new TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKOrcamentoValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Auto-increment primary key: the database assigns it, which is why Insert never
				' sets PK_OrcamentoValor.
				colvarPKOrcamentoValor.ColumnName = "PK_OrcamentoValor"
				colvarPKOrcamentoValor.DataType = DbType.Int32
				colvarPKOrcamentoValor.MaxLength = 0
				colvarPKOrcamentoValor.AutoIncrement = True
				colvarPKOrcamentoValor.IsNullable = False
				colvarPKOrcamentoValor.IsPrimaryKey = True
				colvarPKOrcamentoValor.IsForeignKey = False
				colvarPKOrcamentoValor.IsReadOnly = False
				
					schema.Columns.Add(colvarPKOrcamentoValor)
				
				Dim colvarFKOrcamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Both FK_ columns are plain nullable integers here, with IsForeignKey False.
				colvarFKOrcamento.ColumnName = "FK_Orcamento"
				colvarFKOrcamento.DataType = DbType.Int32
				colvarFKOrcamento.MaxLength = 0
				colvarFKOrcamento.AutoIncrement = False
				colvarFKOrcamento.IsNullable = True
				colvarFKOrcamento.IsPrimaryKey = False
				colvarFKOrcamento.IsForeignKey = False
				colvarFKOrcamento.IsReadOnly = False
				
					schema.Columns.Add(colvarFKOrcamento)
				
				Dim colvarFKClassificacaoEconomica As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKClassificacaoEconomica.ColumnName = "FK_ClassificacaoEconomica"
				colvarFKClassificacaoEconomica.DataType = DbType.Int32
				colvarFKClassificacaoEconomica.MaxLength = 0
				colvarFKClassificacaoEconomica.AutoIncrement = False
				colvarFKClassificacaoEconomica.IsNullable = True
				colvarFKClassificacaoEconomica.IsPrimaryKey = False
				colvarFKClassificacaoEconomica.IsForeignKey = False
				colvarFKClassificacaoEconomica.IsReadOnly = False
				
					schema.Columns.Add(colvarFKClassificacaoEconomica)
				
				Dim colvarBloco As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' AnsiString columns are non-Unicode text; MaxLength gives the limit, 50 here and
				' 255 for Descricao.
				colvarBloco.ColumnName = "Bloco"
				colvarBloco.DataType = DbType.AnsiString
				colvarBloco.MaxLength = 50
				colvarBloco.AutoIncrement = False
				colvarBloco.IsNullable = True
				colvarBloco.IsPrimaryKey = False
				colvarBloco.IsForeignKey = False
				colvarBloco.IsReadOnly = False
				
					schema.Columns.Add(colvarBloco)
				
				Dim colvarClassificacaoEconomica As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarClassificacaoEconomica.ColumnName = "ClassificacaoEconomica"
				colvarClassificacaoEconomica.DataType = DbType.AnsiString
				colvarClassificacaoEconomica.MaxLength = 50
				colvarClassificacaoEconomica.AutoIncrement = False
				colvarClassificacaoEconomica.IsNullable = True
				colvarClassificacaoEconomica.IsPrimaryKey = False
				colvarClassificacaoEconomica.IsForeignKey = False
				colvarClassificacaoEconomica.IsReadOnly = False
				
					schema.Columns.Add(colvarClassificacaoEconomica)
				
				Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				
					schema.Columns.Add(colvarDescricao)
				
				Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Stored as Double, so amounts are binary floating point, not a fixed decimal
				' type.
				colvarValor.ColumnName = "Valor"
				colvarValor.DataType = DbType.Double
				colvarValor.MaxLength = 0
				colvarValor.AutoIncrement = False
				colvarValor.IsNullable = True
				colvarValor.IsPrimaryKey = False
				colvarValor.IsForeignKey = False
				colvarValor.IsReadOnly = False
				
					schema.Columns.Add(colvarValor)
				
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
				
				' BaseSchema is assigned before the schema is registered, and registering it under
				' the table name lets queries built against the provider find this definition by
				' name.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_OrcamentoValores",schema)
			End If
		End Sub
		
		''' <summary>
		''' Builds a SubSonic Query bound to this table; going through Schema guarantees the
		''' definition exists first.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region
		
#Region "Props"
		  
		''' <summary>
		''' The key is read as a non-nullable Integer because the column is never null.
		''' </summary>
		<XmlAttribute("PK_OrcamentoValor")> _
		Public Property PK_OrcamentoValor() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_OrcamentoValor)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_OrcamentoValor, value)
			End Set
		End Property
		  
		''' <summary>
		''' A null FK_Orcamento reads as 0, so 0 cannot tell "null" from a stored zero; use
		''' FK_OrcamentoHasValue for that.
		''' </summary>
		<XmlAttribute("FK_Orcamento")> _
		Public Property FK_Orcamento() As Integer
			Get
				Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Orcamento)
				Return If(varResult.HasValue, varResult.Value, 0)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Orcamento, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting False writes Nothing so the column becomes null. Setting True only fills a null
		''' column with 0 and leaves an existing value alone: null becomes 0, while 7 stays 7.
		''' Excluded from XML serialization.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_OrcamentoHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Integer?)(Columns.FK_Orcamento).HasValue, True, False)
			End Get
			Set(ByVal value As Boolean)
				Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Orcamento)
				If value = False Then
					SetColumnValue(Columns.FK_Orcamento, Nothing)
				ElseIf value And Not varResult.HasValue Then
					SetColumnValue(Columns.FK_Orcamento, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same null-to-0 reading as FK_Orcamento, with FK_ClassificacaoEconomicaHasValue as its
		''' null flag.
		''' </summary>
		<XmlAttribute("FK_ClassificacaoEconomica")> _
		Public Property FK_ClassificacaoEconomica() As Integer
			Get
				Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)
				Return If(varResult.HasValue, varResult.Value, 0)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_ClassificacaoEconomica, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_ClassificacaoEconomicaHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica).HasValue, True, False)
			End Get
			Set(ByVal value As Boolean)
				Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)
				If value = False Then
					SetColumnValue(Columns.FK_ClassificacaoEconomica, Nothing)
				ElseIf value And Not varResult.HasValue Then
					SetColumnValue(Columns.FK_ClassificacaoEconomica, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' String columns are returned as stored, so a null column comes back as Nothing rather
		''' than an empty string.
		''' </summary>
		<XmlAttribute("Bloco")> _
		Public Property Bloco() As String
			Get
				Return GetColumnValue(Of String)(Columns.Bloco)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Bloco, value)
			End Set
		End Property
		  
		<XmlAttribute("ClassificacaoEconomica")> _
		Public Property ClassificacaoEconomica() As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoEconomica)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoEconomica, value)
			End Set
		End Property
		  
		<XmlAttribute("Descricao")> _
		Public Property Descricao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Descricao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Descricao, value)
			End Set
		End Property
		  
		''' <summary>
		''' A null Valor reads as 0.0; check ValorHasValue to tell it apart from a stored zero.
		''' </summary>
		<XmlAttribute("Valor")> _
		Public Property Valor() As Double
			Get
				Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.Valor)
				Return If(varResult.HasValue, varResult.Value, CDbl(0))
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Valor, value)
			End Set
		End Property
		
		''' <summary>
		''' False makes Valor null; True sets 0 only when it is currently null.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Double?)(Columns.Valor).HasValue, True, False)
			End Get
			Set(ByVal value As Boolean)
				Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.Valor)
				If value = False Then
					SetColumnValue(Columns.Valor, Nothing)
				ElseIf value And Not varResult.HasValue Then
					SetColumnValue(Columns.Valor, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A null CreatedOn reads as 1 January 1900, so that date stands for "no value" in callers.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				Return If(varResult.HasValue, varResult.Value, New DateTime(1900, 1, 1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a null CreatedOn stores that same 1900-01-01 date, so the getter's
		''' answer does not change, but the column is no longer null.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue, True, False)
			End Get
			Set(ByVal value As Boolean)
				Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not varResult.HasValue Then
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
		  
		''' <summary>
		''' Same 1900-01-01 fallback as CreatedOn; ModifiedOnHasValue tells the cases apart.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				Return If(varResult.HasValue, varResult.Value, New DateTime(1900, 1, 1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue, True, False)
			End Get
			Set(ByVal value As Boolean)
				Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not varResult.HasValue Then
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
		
#End Region
		
		
		'no foreign key tables defined (0)
		
		
		
#Region "Shared Methods"
		
		
#End Region
		
#Region "ActiveRecord Methods"
		
		''' <summary>
		''' Every nullable column is assigned through a non-nullable setter, so an inserted row
		''' never has nulls there: a 0 or a 1900-01-01 argument is stored as that value.
		''' PK_OrcamentoValor is omitted because the database generates it.
		''' </summary>
		Public Overloads Shared Sub Insert(ByVal varFK_Orcamento As Integer,varFK_ClassificacaoEconomica As Integer,varBloco As String,varClassificacaoEconomica As String,varDescricao As String,varValor As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
			Dim item As New E_OrcamentoValores()
			
			item.FK_Orcamento = varFK_Orcamento
			
			item.FK_ClassificacaoEconomica = varFK_ClassificacaoEconomica
			
			item.Bloco = varBloco
			
			item.ClassificacaoEconomica = varClassificacaoEconomica
			
			item.Descricao = varDescricao
			
			item.Valor = varValor
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
		' Inside a web request the request user's name is passed to Save; otherwise the current
		' thread principal's name is used.
		If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
		End Sub
		
        ''' <summary>
        ''' No row is loaded first: every column is overwritten from the arguments, so any argument
        ''' left at 0, Nothing or 1900-01-01 replaces the stored value. Setting IsNew to False makes
        ''' Save update the row keyed by varPK_OrcamentoValor instead of inserting one.
        ''' </summary>
        Public Overloads Shared Sub Update(ByVal varPK_OrcamentoValor As Integer,varFK_Orcamento As Integer,varFK_ClassificacaoEconomica As Integer,varBloco As String,varClassificacaoEconomica As String,varDescricao As String,varValor As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
			Dim item As New E_OrcamentoValores()
			
				item.PK_OrcamentoValor = varPK_OrcamentoValor
			
				item.FK_Orcamento = varFK_Orcamento
			
				item.FK_ClassificacaoEconomica = varFK_ClassificacaoEconomica
			
				item.Bloco = varBloco
			
				item.ClassificacaoEconomica = varClassificacaoEconomica
			
				item.Descricao = varDescricao
			
				item.Valor = varValor
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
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
		''' Each accessor returns a column by its position in the schema, matching the Add order in
		''' GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_OrcamentoValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_OrcamentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ClassificacaoEconomicaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property BlocoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoEconomicaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
#End Region
		
#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings that the properties pass to GetColumnValue and
		''' SetColumnValue. The instance field x is there because a Visual Basic Structure must
		''' declare at least one instance member.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
		    Public Shared PK_OrcamentoValor As String = "PK_OrcamentoValor"
			Public Shared FK_Orcamento As String = "FK_Orcamento"
			Public Shared FK_ClassificacaoEconomica As String = "FK_ClassificacaoEconomica"
			Public Shared Bloco As String = "Bloco"
			Public Shared ClassificacaoEconomica As String = "ClassificacaoEconomica"
			Public Shared Descricao As String = "Descricao"
			Public Shared Valor As String = "Valor"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		
#End Region
		
	End Class
End Namespace
