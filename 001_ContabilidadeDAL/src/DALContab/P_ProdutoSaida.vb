' Maps the dbo table P_ProdutoSaida on the provider "SubSonicProviderContabilidade" to a SubSonic
' ActiveRecord, with one property per column and shared helpers to insert or update a row. The
' table schema is built once, on first need, then stored in BaseSchema and registered with the
' provider. Every constructor and the Schema getter call SetSQLProps first, so the schema exists
' before defaults are applied or a row is loaded. Nullable columns are read back as plain values
' with substitutes (0, 0.00 or 1900-01-01), and a paired HasValue property tells a real value from
' NULL. The column accessors near the end pick schema columns by position, so they depend on the
' order in which GetTableSchema adds them.
Imports System
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
#Region " P_ProdutoSaida "

''' <summary>
''' Class that provides functionality to interact a P_ProdutoSaida object
''' </summary>
<Serializable>
Public Class P_ProdutoSaida
    Inherits ActiveRecord(Of P_ProdutoSaida)
	
		#Region " Constructors "
		''' <summary>
		''' Builds an empty record: schema first, then the base SetDefaults, then MarkNew. MarkNew
		''' sets the new-record state that Update turns off with IsNew = False before it saves.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it
		''' calls ForceDefaults, and with False it applies no defaults at all, so every column keeps
		''' whatever the base class starts it with.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' Wraps the base SetDefaults. It is shared by the parameterless, key and column/value
		''' constructors, and is called only after SetSQLProps has built the schema.
		''' </summary>
		Private Sub InitSetDefaults()
SetDefaults()
 
		End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID, after defaults are set. Unlike the first
		''' two constructors, it does not call MarkNew.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by one column and value. columnName is meant to be one of the names in the Columns
		''' structure, which match the ColumnName values in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub		
		
		''' <summary>
		''' Shared entry point for the one-time schema build, used both by the constructors and by
		''' the Schema property.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region " Schema and Query Accessor  "
        ''' <summary>
        ''' Builds the schema on first access when BaseSchema is still Nothing. This lets
        ''' CreateQuery and the column accessors work before any instance has been created.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
         Get
             If BaseSchema Is Nothing
                SetSQLProps
            End If
            Return BaseSchema
         End Get
        End Property
		
		''' <summary>
		''' IsSchemaInitialized guards the build, so the columns are created and registered only
		''' once per type. Columns are added in a fixed order, and PK_ProdutoSaidaColumn through
		''' Fk_RelacaoNecValorColumn read them back by index 0 to 13.
		''' </summary>
		Private Shared Sub GetTableSchema()			
			If Not IsSchemaInitialized Then
				'Build the Schema
                Dim schema As TableSchema.Table = New TableSchema.Table("P_ProdutoSaida", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
				'columns
				Dim colvarPkProdutoSaida As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPkProdutoSaida.ColumnName = "PK_ProdutoSaida"
				colvarPkProdutoSaida.DataType = DbType.Int32
				colvarPkProdutoSaida.MaxLength = 0
				' The key is an auto-increment, non-nullable column. That is why PK_ProdutoSaida
				' has no HasValue pair and no null substitute in its getter.
				colvarPkProdutoSaida.AutoIncrement = true
				colvarPkProdutoSaida.IsNullable = False
				colvarPkProdutoSaida.IsPrimaryKey = true
				colvarPkProdutoSaida.IsForeignKey = False
				colvarPkProdutoSaida.IsReadOnly = False
				
				' Added first, so it is Columns(0) for PK_ProdutoSaidaColumn. Each later Add takes
				' the next index.
				schema.Columns.Add(colvarPkProdutoSaida)
				
				Dim colvarFkProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkProduto.ColumnName = "FK_Produto"
				colvarFkProduto.DataType = DbType.Int32
				colvarFkProduto.MaxLength = 0
				colvarFkProduto.AutoIncrement = False
				' FK_Produto and the other Integer columns besides the key are nullable. Their
				' properties map NULL to 0 and expose a HasValue flag.
				colvarFkProduto.IsNullable = True
				colvarFkProduto.IsPrimaryKey = False
				colvarFkProduto.IsForeignKey = False
				colvarFkProduto.IsReadOnly = False
				
				schema.Columns.Add(colvarFkProduto)
				
				Dim colvarDataSaida As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDataSaida.ColumnName = "DataSaida"
				colvarDataSaida.DataType = DbType.DateTime
				colvarDataSaida.MaxLength = 0
				colvarDataSaida.AutoIncrement = False
				colvarDataSaida.IsNullable = True
				colvarDataSaida.IsPrimaryKey = False
				colvarDataSaida.IsForeignKey = False
				colvarDataSaida.IsReadOnly = False
				
				schema.Columns.Add(colvarDataSaida)
				
				Dim colvarQuantidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarQuantidade.ColumnName = "Quantidade"
				' Quantidade is stored as a Double. A NULL value reads as 0.00 through the
				' property.
				colvarQuantidade.DataType = DbType.Double
				colvarQuantidade.MaxLength = 0
				colvarQuantidade.AutoIncrement = False
				colvarQuantidade.IsNullable = True
				colvarQuantidade.IsPrimaryKey = False
				colvarQuantidade.IsForeignKey = False
				colvarQuantidade.IsReadOnly = False
				
				schema.Columns.Add(colvarQuantidade)
				
				Dim colvarFkDestinatario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkDestinatario.ColumnName = "FK_Destinatario"
				colvarFkDestinatario.DataType = DbType.Int32
				colvarFkDestinatario.MaxLength = 0
				colvarFkDestinatario.AutoIncrement = False
				colvarFkDestinatario.IsNullable = True
				colvarFkDestinatario.IsPrimaryKey = False
				colvarFkDestinatario.IsForeignKey = False
				colvarFkDestinatario.IsReadOnly = False
				
				schema.Columns.Add(colvarFkDestinatario)
				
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
				' CreatedBy and ModifiedBy are ANSI strings limited to 100 characters. Their
				' properties pass strings through unchanged, with no null substitute.
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 100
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
				colvarModifiedBy.MaxLength = 100
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarTipoSaida As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTipoSaida.ColumnName = "TipoSaida"
				colvarTipoSaida.DataType = DbType.AnsiString
				' TipoSaida holds at most one ANSI character.
				colvarTipoSaida.MaxLength = 1
				colvarTipoSaida.AutoIncrement = False
				colvarTipoSaida.IsNullable = True
				colvarTipoSaida.IsPrimaryKey = False
				colvarTipoSaida.IsForeignKey = False
				colvarTipoSaida.IsReadOnly = False
				
				schema.Columns.Add(colvarTipoSaida)
				
				Dim colvarFkRelacaoNec As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkRelacaoNec.ColumnName = "Fk_RelacaoNec"
				colvarFkRelacaoNec.DataType = DbType.Int32
				colvarFkRelacaoNec.MaxLength = 0
				colvarFkRelacaoNec.AutoIncrement = False
				colvarFkRelacaoNec.IsNullable = True
				colvarFkRelacaoNec.IsPrimaryKey = False
				colvarFkRelacaoNec.IsForeignKey = False
				colvarFkRelacaoNec.IsReadOnly = False
				
				schema.Columns.Add(colvarFkRelacaoNec)
				
				Dim colvarFkExistenciasValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkExistenciasValor.ColumnName = "Fk_ExistenciasValor"
				colvarFkExistenciasValor.DataType = DbType.Int32
				colvarFkExistenciasValor.MaxLength = 0
				colvarFkExistenciasValor.AutoIncrement = False
				colvarFkExistenciasValor.IsNullable = True
				colvarFkExistenciasValor.IsPrimaryKey = False
				colvarFkExistenciasValor.IsForeignKey = False
				colvarFkExistenciasValor.IsReadOnly = False
				
				schema.Columns.Add(colvarFkExistenciasValor)
				
				Dim colvarConta As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarConta.ColumnName = "Conta"
				colvarConta.DataType = DbType.AnsiString
				' Conta is an ANSI string of up to 50 characters.
				colvarConta.MaxLength = 50
				colvarConta.AutoIncrement = False
				colvarConta.IsNullable = True
				colvarConta.IsPrimaryKey = False
				colvarConta.IsForeignKey = False
				colvarConta.IsReadOnly = False
				
				schema.Columns.Add(colvarConta)
				
				Dim colvarFkRelacaoNecValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkRelacaoNecValor.ColumnName = "Fk_RelacaoNecValor"
				colvarFkRelacaoNecValor.DataType = DbType.Int32
				colvarFkRelacaoNecValor.MaxLength = 0
				colvarFkRelacaoNecValor.AutoIncrement = False
				colvarFkRelacaoNecValor.IsNullable = True
				colvarFkRelacaoNecValor.IsPrimaryKey = False
				colvarFkRelacaoNecValor.IsForeignKey = False
				colvarFkRelacaoNecValor.IsReadOnly = False
				
				schema.Columns.Add(colvarFkRelacaoNecValor)
				
				' BaseSchema is set before the provider registration. From then on the Schema
				' property returns this instance without rebuilding it.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ProdutoSaida",schema)
			End If
		End Sub
		
		''' <summary>
		''' Goes through the Schema property, so calling this before any instance exists still
		''' triggers the schema build.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region " Props "
		
		<XmlAttribute("PK_ProdutoSaida")> 
		Public Property PK_ProdutoSaida As Integer		
		Get
			' Read as a plain Integer with no null check. The key column is declared non-nullable.
			Return GetColumnValue(Of Integer)(Columns.PK_ProdutoSaida)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_ProdutoSaida, value)
		End Set
		End Property	  
		
		<XmlAttribute("FK_Produto")> 
		Public Property FK_Produto As Integer		
		Get
			' A NULL FK_Produto reads as 0. For example, a row with FK_Produto NULL gives
			' FK_Produto = 0 and FK_ProdutoHasValue = False, while a stored 0 gives 0 and True.
			' Only the HasValue property tells the two cases apart.
			If GetColumnValue(Of Integer?)(Columns.FK_Produto) Is Nothing Then
				Return 0
			Else
				Return CType(GetColumnValue(Of Integer?) (Columns.FK_Produto), Integer)
			End If
		  End Get
		Set(ByVal value As Integer)
			' The setter always stores a non-null Integer. To write NULL, set FK_ProdutoHasValue
			' to False instead.
			SetColumnValue(Columns.FK_Produto, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property FK_ProdutoHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of Integer?)(Columns.FK_Produto) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			' False clears the column to Nothing. True fills in 0 only when the column is
			' currently NULL, so an existing value survives. For example, 7 with True stays 7,
			' while NULL with True becomes 0.
			Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Produto)
			If value = False Then
				SetColumnValue(Columns.FK_Produto, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.FK_Produto, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("DataSaida")> 
		Public Property DataSaida As DateTime		
		Get
			If GetColumnValue(Of [DateTime]?)(Columns.DataSaida) Is Nothing Then
				' A NULL DataSaida reads as 1 January 1900. Assigning that same date stores a real
				' date, not NULL, so only DataSaidaHasValue distinguishes the two.
				Return new DateTime(1900,1,1)
			Else
				Return CType(GetColumnValue(Of [DateTime]?) (Columns.DataSaida), DateTime)
			End If
		  End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.DataSaida, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property DataSaidaHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of [DateTime]?)(Columns.DataSaida) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As [DateTime]? = GetColumnValue(Of [DateTime]?)(Columns.DataSaida)
			If value = False Then
				SetColumnValue(Columns.DataSaida, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				' Turning the flag on for a NULL date stores 1 January 1900, the same value the
				' getter substitutes for NULL.
				SetColumnValue(Columns.DataSaida, new DateTime(1900,1,1))
			End If
		End Set
		End Property
		
		<XmlAttribute("Quantidade")> 
		Public Property Quantidade As Double		
		Get
			If GetColumnValue(Of [Double]?)(Columns.Quantidade) Is Nothing Then
				' A NULL Quantidade reads as 0.00. QuantidadeHasValue separates NULL from a stored
				' zero.
				Return 0.00
			Else
				Return CType(GetColumnValue(Of [Double]?) (Columns.Quantidade), Double)
			End If
		  End Get
		Set(ByVal value As Double)
			SetColumnValue(Columns.Quantidade, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property QuantidadeHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of [Double]?)(Columns.Quantidade) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			' Same rule as the other HasValue setters: False writes Nothing, and True writes 0
			' only when the column is currently NULL.
			Dim tmpValue As [Double]? = GetColumnValue(Of [Double]?)(Columns.Quantidade)
			If value = False Then
				SetColumnValue(Columns.Quantidade, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.Quantidade, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("FK_Destinatario")> 
		Public Property FK_Destinatario As Integer		
		Get
			' FK_Destinatario follows the same NULL-to-0 mapping as FK_Produto.
			If GetColumnValue(Of Integer?)(Columns.FK_Destinatario) Is Nothing Then
				Return 0
			Else
				Return CType(GetColumnValue(Of Integer?) (Columns.FK_Destinatario), Integer)
			End If
		  End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.FK_Destinatario, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property FK_DestinatarioHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of Integer?)(Columns.FK_Destinatario) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Destinatario)
			If value = False Then
				SetColumnValue(Columns.FK_Destinatario, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.FK_Destinatario, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("CreatedOn")> 
		Public Property CreatedOn As DateTime		
		Get
			' CreatedOn uses the 1900-01-01 substitute for NULL, as DataSaida does.
			If GetColumnValue(Of [DateTime]?)(Columns.CreatedOn) Is Nothing Then
				Return new DateTime(1900,1,1)
			Else
				Return CType(GetColumnValue(Of [DateTime]?) (Columns.CreatedOn), DateTime)
			End If
		  End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property CreatedOnHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of [DateTime]?)(Columns.CreatedOn) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As [DateTime]? = GetColumnValue(Of [DateTime]?)(Columns.CreatedOn)
			If value = False Then
				SetColumnValue(Columns.CreatedOn, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.CreatedOn, new DateTime(1900,1,1))
			End If
		End Set
		End Property
		
		<XmlAttribute("CreatedBy")> 
		Public Property CreatedBy As String		
		Get
			' String columns are returned as stored, and NULL is not replaced. There is no
			' HasValue pair for them.
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
		End Property	  
		
		<XmlAttribute("ModifiedOn")> 
		Public Property ModifiedOn As DateTime		
		Get
			' ModifiedOn reads NULL as 1900-01-01. ModifiedOnHasValue reports whether a real value
			' is present.
			If GetColumnValue(Of [DateTime]?)(Columns.ModifiedOn) Is Nothing Then
				Return new DateTime(1900,1,1)
			Else
				Return CType(GetColumnValue(Of [DateTime]?) (Columns.ModifiedOn), DateTime)
			End If
		  End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property ModifiedOnHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of [DateTime]?)(Columns.ModifiedOn) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As [DateTime]? = GetColumnValue(Of [DateTime]?)(Columns.ModifiedOn)
			If value = False Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.ModifiedOn, new DateTime(1900,1,1))
			End If
		End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> 
		Public Property ModifiedBy As String		
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
		End Property	  
		
		<XmlAttribute("TipoSaida")> 
		Public Property TipoSaida As String		
		Get
			' Returned as stored. The schema limits the column to one character.
			Return GetColumnValue(Of String)(Columns.TipoSaida)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.TipoSaida, value)
		End Set
		End Property	  
		
		<XmlAttribute("Fk_RelacaoNec")> 
		Public Property Fk_RelacaoNec As Integer		
		Get
			' Fk_RelacaoNec, Fk_ExistenciasValor and Fk_RelacaoNecValor all share the NULL-to-0
			' mapping and HasValue behaviour of FK_Produto.
			If GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNec) Is Nothing Then
				Return 0
			Else
				Return CType(GetColumnValue(Of Integer?) (Columns.Fk_RelacaoNec), Integer)
			End If
		  End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Fk_RelacaoNec, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property Fk_RelacaoNecHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNec) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNec)
			If value = False Then
				SetColumnValue(Columns.Fk_RelacaoNec, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.Fk_RelacaoNec, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("Fk_ExistenciasValor")> 
		Public Property Fk_ExistenciasValor As Integer		
		Get
			If GetColumnValue(Of Integer?)(Columns.Fk_ExistenciasValor) Is Nothing Then
				Return 0
			Else
				Return CType(GetColumnValue(Of Integer?) (Columns.Fk_ExistenciasValor), Integer)
			End If
		  End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Fk_ExistenciasValor, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property Fk_ExistenciasValorHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of Integer?)(Columns.Fk_ExistenciasValor) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_ExistenciasValor)
			If value = False Then
				SetColumnValue(Columns.Fk_ExistenciasValor, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.Fk_ExistenciasValor, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("Conta")> 
		Public Property Conta As String		
		Get
			' Conta passes through unchanged, up to 50 characters per the schema.
			Return GetColumnValue(Of String)(Columns.Conta)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Conta, value)
		End Set
		End Property	  
		
		<XmlAttribute("Fk_RelacaoNecValor")> 
		Public Property Fk_RelacaoNecValor As Integer		
		Get
			If GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNecValor) Is Nothing Then
				Return 0
			Else
				Return CType(GetColumnValue(Of Integer?) (Columns.Fk_RelacaoNecValor), Integer)
			End If
		  End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Fk_RelacaoNecValor, value)
		End Set
		End Property 
		<XmlIgnore()> 
		Public Property Fk_RelacaoNecValorHasValue As Boolean	
		Get
		   Return If(GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNecValor) Is Nothing, False, True)
		End Get
		Set(ByVal value As Boolean)
			Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_RelacaoNecValor)
			If value = False Then
				SetColumnValue(Columns.Fk_RelacaoNecValor, Nothing)
			ElseIf value = True And tmpValue Is Nothing Then
				SetColumnValue(Columns.Fk_RelacaoNecValor, 0)
			End If
		End Set
		End Property
		
	
	
		#End Region
		
            #Region " Shared Methods   "
            ''' <summary>
            ''' Creates a record through the parameterless constructor, so defaults are applied and
            ''' the record is marked new. Every Integer, Double and DateTime argument goes through a
            ''' non-nullable setter, so this method cannot leave any of those columns NULL. For
            ''' example, passing 0 for varFK_Produto stores 0, not NULL.
            ''' </summary>
            Public Overloads Shared Sub Insert(ByVal varFK_Produto As Integer, ByVal varDataSaida As DateTime, ByVal varQuantidade As Double, ByVal varFK_Destinatario As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varTipoSaida As String, ByVal varFk_RelacaoNec As Integer, ByVal varFk_ExistenciasValor As Integer, ByVal varConta As String, ByVal varFk_RelacaoNecValor As Integer)
				Dim item As New P_ProdutoSaida()
				
				item.FK_Produto = varFK_Produto
									
				item.DataSaida = varDataSaida
									
				item.Quantidade = varQuantidade
									
				item.FK_Destinatario = varFK_Destinatario
									
				item.CreatedOn = varCreatedOn
									
				item.CreatedBy = varCreatedBy
									
				item.ModifiedOn = varModifiedOn
									
				item.ModifiedBy = varModifiedBy
									
				item.TipoSaida = varTipoSaida
									
				item.Fk_RelacaoNec = varFk_RelacaoNec
									
				item.Fk_ExistenciasValor = varFk_ExistenciasValor
									
				item.Conta = varConta
									
				item.Fk_RelacaoNecValor = varFk_RelacaoNecValor
									
				' Inside a web request, the save is attributed to the HTTP user's identity name.
				' Otherwise it uses the current thread principal's name.
				if System.Web.HttpContext.Current IsNot Nothing Then
					item.Save(System.Web.HttpContext.Current.User.Identity.Name)
				Else
					item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
				End If
			End Sub
			
			 ''' <summary>
			 ''' Does not load the existing row. It builds a fresh object, assigns the key and every
			 ''' column from the arguments, then saves. Each column is overwritten with the value
			 ''' passed, including CreatedOn and CreatedBy, so callers must pass the values they
			 ''' want to keep.
			 ''' </summary>
			 Public Overloads Shared Sub Update(ByVal varPK_ProdutoSaida As Integer, ByVal varFK_Produto As Integer, ByVal varDataSaida As DateTime, ByVal varQuantidade As Double, ByVal varFK_Destinatario As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varTipoSaida As String, ByVal varFk_RelacaoNec As Integer, ByVal varFk_ExistenciasValor As Integer, ByVal varConta As String, ByVal varFk_RelacaoNecValor As Integer)
				Dim item As New P_ProdutoSaida()
				
					item.PK_ProdutoSaida = varPK_ProdutoSaida
				
					item.FK_Produto = varFK_Produto
				
					item.DataSaida = varDataSaida
				
					item.Quantidade = varQuantidade
				
					item.FK_Destinatario = varFK_Destinatario
				
					item.CreatedOn = varCreatedOn
				
					item.CreatedBy = varCreatedBy
				
					item.ModifiedOn = varModifiedOn
				
					item.ModifiedBy = varModifiedBy
				
					item.TipoSaida = varTipoSaida
				
					item.Fk_RelacaoNec = varFk_RelacaoNec
				
					item.Fk_ExistenciasValor = varFk_ExistenciasValor
				
					item.Conta = varConta
				
					item.Fk_RelacaoNecValor = varFk_RelacaoNecValor
				
				' The parameterless constructor marked this object as new. Clearing IsNew makes
				' Save treat it as the existing row identified by PK_ProdutoSaida rather than a
				' new one.
				item.IsNew = False
				
				' Same choice of user name as in Insert: the HTTP user when a request context
				' exists, otherwise the thread principal.
				if System.Web.HttpContext.Current IsNot Nothing Then
					item.Save(System.Web.HttpContext.Current.User.Identity.Name)
				Else
					item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
				End If
			End Sub
			
		    #End Region
		
		
			
		#Region " Columns Struct "

			
		''' <summary>
		''' These accessors index Schema.Columns by position. Reordering the Add calls in
		''' GetTableSchema would make them return the wrong column.
		''' </summary>
		Public Shared ReadOnly Property PK_ProdutoSaidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
			
		Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
			
		Public Shared ReadOnly Property DataSaidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
			
		Public Shared ReadOnly Property QuantidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
			
		Public Shared ReadOnly Property FK_DestinatarioColumn() As TableSchema.TableColumn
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
			
		Public Shared ReadOnly Property TipoSaidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
			
		Public Shared ReadOnly Property Fk_RelacaoNecColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
			
		Public Shared ReadOnly Property Fk_ExistenciasValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
			
		Public Shared ReadOnly Property ContaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
			
		Public Shared ReadOnly Property Fk_RelacaoNecValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property

	''' <summary>
	''' The property getters and setters look up columns by these names, so each string must match a
	''' ColumnName set in GetTableSchema. The instance field x is there because a Visual Basic
	''' structure must declare at least one instance member.
	''' </summary>
	Public Structure Columns
		Dim x As Integer
		''' <summary>
		''' These are Shared fields, not constants, so they can be reassigned at run time. Any
		''' change would redirect every property that uses them.
		''' </summary>
		Public Shared PK_ProdutoSaida As String = "PK_ProdutoSaida"
					
		Public Shared FK_Produto As String = "FK_Produto"
					
		Public Shared DataSaida As String = "DataSaida"
					
		Public Shared Quantidade As String = "Quantidade"
					
		Public Shared FK_Destinatario As String = "FK_Destinatario"
					
		Public Shared CreatedOn As String = "CreatedOn"
					
		Public Shared CreatedBy As String = "CreatedBy"
					
		Public Shared ModifiedOn As String = "ModifiedOn"
					
		Public Shared ModifiedBy As String = "ModifiedBy"
					
		Public Shared TipoSaida As String = "TipoSaida"
					
		Public Shared Fk_RelacaoNec As String = "Fk_RelacaoNec"
					
		Public Shared Fk_ExistenciasValor As String = "Fk_ExistenciasValor"
					
		Public Shared Conta As String = "Conta"
					
		Public Shared Fk_RelacaoNecValor As String = "Fk_RelacaoNecValor"
					
	End Structure
			
		#End Region
	
End Class
#End Region

End Namespace
