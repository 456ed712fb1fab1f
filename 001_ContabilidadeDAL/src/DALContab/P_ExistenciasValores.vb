' Maps one row of the dbo.P_ExistenciasValores table to an object through the SubSonic
' ActiveRecord base class. The row has an identity key, three nullable integer keys, two name
' strings, nine nullable double figures, a ContaPOC string and three audit pairs, each a date with
' a user name. A single shared table schema is built on first use, kept in BaseSchema and
' registered with the SubSonicProviderContabilidade provider. The constructors, the Schema
' property, CreateQuery and the typed column accessors all depend on that schema. Properties read
' and write values by column name through the Columns structure, and each nullable numeric or date
' column has a HasValue companion that tells a stored NULL from the default the getter returns.
' Two shared helpers build a record from a full argument list and save it under the current user's
' name, one as an insert and one as an update.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' ActiveRecord class which wraps the P_ExistenciasValores table.
	''' </summary>
    <Serializable> _
	Public Class P_ExistenciasValores
		Inherits ActiveRecord(Of P_ExistenciasValores)
		#Region "Constructors"
		''' <summary>
		''' Creates a blank record for insertion. SetSQLProps runs first so the shared schema exists
		''' before InitSetDefaults fills column defaults from it. MarkNew then flags the record as
		''' new, so a later Save inserts a row rather than updating one.
		''' </summary>
		Public Sub New()
			SetSQLProps
			InitSetDefaults
			MarkNew
		End Sub
				
		''' <summary>
		''' When useDatabaseDefaults is True, ForceDefaults supplies the defaults instead of
		''' SetDefaults. When it is False, neither runs, so no defaults are applied by this class.
		''' The record is marked new in both cases.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' This is the only caller of the inherited SetDefaults. The parameterless, key and
		''' column-value constructors use it; the Boolean constructor does not.
		''' </summary>
		Private Sub InitSetDefaults()
            Me.SetDefaults
		End Sub
		
		''' <summary>
		''' Loads an existing row whose PK_ExistenciasValores equals keyID. The schema must be built
		''' before LoadByKey runs, because the key column is described only there.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps
			InitSetDefaults
			LoadByKey(keyID)
		End Sub
			 
		''' <summary>
		''' Loads a row by matching one column against a value. columnName should be one of the
		''' Columns strings, for example Columns.FK_Produto with an Integer value.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps
			InitSetDefaults
			LoadByParam(columnName,columnValue)
		End Sub
		
        ''' <summary>
        ''' Protected and Shared, so subclasses and every constructor can make sure the schema
        ''' exists. It only delegates to GetTableSchema, which rebuilds nothing once the schema is
        ''' initialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		''' <summary>
		''' Returns the shared schema, building it on the first read if no constructor has run yet.
		''' Later reads return the same BaseSchema instance, so the typed column accessors and
		''' CreateQuery work without any instance being created.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps
				End If
				Return BaseSchema
			End Get
		End Property
		
		''' <summary>
		''' Builds the table description only while IsSchemaInitialized reports it is not built. The
		''' columns are added in a fixed order, and that order defines the positions the Typed
		''' Columns properties read. Inserting, removing or reordering a column here shifts every
		''' accessor after it.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If(Not IsSchemaInitialized) Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("P_ExistenciasValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Starts from an empty column collection and places the table in the dbo schema.
				' The table object is tied to the SubSonicProviderContabilidade provider, and the
				' same provider receives the finished schema further down.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPKExistenciasValores As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Position 0 is the identity primary key. It is the only column that is not
				' nullable and the only one that auto-increments. Insert never assigns it, so its
				' value comes from the database.
				colvarPKExistenciasValores.ColumnName = "PK_ExistenciasValores"
				colvarPKExistenciasValores.DataType = DbType.Int32
				colvarPKExistenciasValores.MaxLength = 0
				colvarPKExistenciasValores.AutoIncrement = true
				colvarPKExistenciasValores.IsNullable = false
				colvarPKExistenciasValores.IsPrimaryKey = true
				colvarPKExistenciasValores.IsForeignKey = false
				colvarPKExistenciasValores.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarPKExistenciasValores)
				
				Dim colvarFKExistencias As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Position 1. FK_Existencias, FK_Produto and FK_familia are all nullable Int32
				' columns with IsForeignKey set to False. The schema therefore records no
				' relationship for them, which matches the empty ForeignKey Properties region.
				colvarFKExistencias.ColumnName = "FK_Existencias"
				colvarFKExistencias.DataType = DbType.Int32
				colvarFKExistencias.MaxLength = 0
				colvarFKExistencias.AutoIncrement = false
				colvarFKExistencias.IsNullable = true
				colvarFKExistencias.IsPrimaryKey = false
				colvarFKExistencias.IsForeignKey = false
				colvarFKExistencias.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarFKExistencias)
				
				Dim colvarFKProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKProduto.ColumnName = "FK_Produto"
				colvarFKProduto.DataType = DbType.Int32
				colvarFKProduto.MaxLength = 0
				colvarFKProduto.AutoIncrement = false
				colvarFKProduto.IsNullable = true
				colvarFKProduto.IsPrimaryKey = false
				colvarFKProduto.IsForeignKey = false
				colvarFKProduto.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarFKProduto)
				
				Dim colvarFKFamilia As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Position 3. The column name uses a lowercase f, and the property and the Columns
				' field spell it the same way. Any code that names this column must match that
				' spelling.
				colvarFKFamilia.ColumnName = "FK_familia"
				colvarFKFamilia.DataType = DbType.Int32
				colvarFKFamilia.MaxLength = 0
				colvarFKFamilia.AutoIncrement = false
				colvarFKFamilia.IsNullable = true
				colvarFKFamilia.IsPrimaryKey = false
				colvarFKFamilia.IsForeignKey = false
				colvarFKFamilia.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarFKFamilia)
				
				Dim colvarNomeFamilia As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Position 4. String columns use DbType.AnsiString, and MaxLength gives their
				' size: 255 for the two names, 100 for ContaPOC and 250 for each audit user name.
				' Numeric and date columns use 0.
				colvarNomeFamilia.ColumnName = "NomeFamilia"
				colvarNomeFamilia.DataType = DbType.AnsiString
				colvarNomeFamilia.MaxLength = 255
				colvarNomeFamilia.AutoIncrement = false
				colvarNomeFamilia.IsNullable = true
				colvarNomeFamilia.IsPrimaryKey = false
				colvarNomeFamilia.IsForeignKey = false
				colvarNomeFamilia.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarNomeFamilia)
				
				Dim colvarNomeProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNomeProduto.ColumnName = "NomeProduto"
				colvarNomeProduto.DataType = DbType.AnsiString
				colvarNomeProduto.MaxLength = 255
				colvarNomeProduto.AutoIncrement = false
				colvarNomeProduto.IsNullable = true
				colvarNomeProduto.IsPrimaryKey = false
				colvarNomeProduto.IsForeignKey = false
				colvarNomeProduto.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarNomeProduto)
				
				Dim colvarUnidadeInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarUnidadeInicial.ColumnName = "UnidadeInicial"
				' Positions 6 to 14 are all nullable Double columns. The final group mirrors the
				' initial group in reverse: UnidadeInicial (6), CustoMedioInicial (7),
				' TotalInicial (8), then TotalFinal (9), CustoMedioFinal (10), UnidadeFinal (11).
				colvarUnidadeInicial.DataType = DbType.Double
				colvarUnidadeInicial.MaxLength = 0
				colvarUnidadeInicial.AutoIncrement = false
				colvarUnidadeInicial.IsNullable = true
				colvarUnidadeInicial.IsPrimaryKey = false
				colvarUnidadeInicial.IsForeignKey = false
				colvarUnidadeInicial.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarUnidadeInicial)
				
				Dim colvarCustoMedioInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCustoMedioInicial.ColumnName = "CustoMedioInicial"
				colvarCustoMedioInicial.DataType = DbType.Double
				colvarCustoMedioInicial.MaxLength = 0
				colvarCustoMedioInicial.AutoIncrement = false
				colvarCustoMedioInicial.IsNullable = true
				colvarCustoMedioInicial.IsPrimaryKey = false
				colvarCustoMedioInicial.IsForeignKey = false
				colvarCustoMedioInicial.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarCustoMedioInicial)
				
				Dim colvarTotalInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTotalInicial.ColumnName = "TotalInicial"
				colvarTotalInicial.DataType = DbType.Double
				colvarTotalInicial.MaxLength = 0
				colvarTotalInicial.AutoIncrement = false
				colvarTotalInicial.IsNullable = true
				colvarTotalInicial.IsPrimaryKey = false
				colvarTotalInicial.IsForeignKey = false
				colvarTotalInicial.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarTotalInicial)
				
				Dim colvarTotalFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTotalFinal.ColumnName = "TotalFinal"
				colvarTotalFinal.DataType = DbType.Double
				colvarTotalFinal.MaxLength = 0
				colvarTotalFinal.AutoIncrement = false
				colvarTotalFinal.IsNullable = true
				colvarTotalFinal.IsPrimaryKey = false
				colvarTotalFinal.IsForeignKey = false
				colvarTotalFinal.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarTotalFinal)
				
				Dim colvarCustoMedioFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCustoMedioFinal.ColumnName = "CustoMedioFinal"
				colvarCustoMedioFinal.DataType = DbType.Double
				colvarCustoMedioFinal.MaxLength = 0
				colvarCustoMedioFinal.AutoIncrement = false
				colvarCustoMedioFinal.IsNullable = true
				colvarCustoMedioFinal.IsPrimaryKey = false
				colvarCustoMedioFinal.IsForeignKey = false
				colvarCustoMedioFinal.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarCustoMedioFinal)
				
				Dim colvarUnidadeFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarUnidadeFinal.ColumnName = "UnidadeFinal"
				colvarUnidadeFinal.DataType = DbType.Double
				colvarUnidadeFinal.MaxLength = 0
				colvarUnidadeFinal.AutoIncrement = false
				colvarUnidadeFinal.IsNullable = true
				colvarUnidadeFinal.IsPrimaryKey = false
				colvarUnidadeFinal.IsForeignKey = false
				colvarUnidadeFinal.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarUnidadeFinal)
				
				Dim colvarQtEntrada As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Positions 12 to 14 hold QtEntrada, ValorEntrada and QtSaida. The schema declares
				' no rule linking these to the initial or final figures.
				colvarQtEntrada.ColumnName = "QtEntrada"
				colvarQtEntrada.DataType = DbType.Double
				colvarQtEntrada.MaxLength = 0
				colvarQtEntrada.AutoIncrement = false
				colvarQtEntrada.IsNullable = true
				colvarQtEntrada.IsPrimaryKey = false
				colvarQtEntrada.IsForeignKey = false
				colvarQtEntrada.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarQtEntrada)
				
				Dim colvarValorEntrada As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorEntrada.ColumnName = "ValorEntrada"
				colvarValorEntrada.DataType = DbType.Double
				colvarValorEntrada.MaxLength = 0
				colvarValorEntrada.AutoIncrement = false
				colvarValorEntrada.IsNullable = true
				colvarValorEntrada.IsPrimaryKey = false
				colvarValorEntrada.IsForeignKey = false
				colvarValorEntrada.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarValorEntrada)
				
				Dim colvarQtSaida As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarQtSaida.ColumnName = "QtSaida"
				colvarQtSaida.DataType = DbType.Double
				colvarQtSaida.MaxLength = 0
				colvarQtSaida.AutoIncrement = false
				colvarQtSaida.IsNullable = true
				colvarQtSaida.IsPrimaryKey = false
				colvarQtSaida.IsForeignKey = false
				colvarQtSaida.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarQtSaida)
				
				Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Position 15 is the only string column between the doubles and the audit columns.
				' Its 100-character limit is narrower than the 255 used for the names.
				colvarContaPOC.ColumnName = "ContaPOC"
				colvarContaPOC.DataType = DbType.AnsiString
				colvarContaPOC.MaxLength = 100
				colvarContaPOC.AutoIncrement = false
				colvarContaPOC.IsNullable = true
				colvarContaPOC.IsPrimaryKey = false
				colvarContaPOC.IsForeignKey = false
				colvarContaPOC.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarContaPOC)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Positions 16 to 21 are the audit pairs for creation, modification and deletion.
				' Each pair is a nullable DateTime followed by a 250-character user name string.
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = true
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = true
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarDeletedBy)
				
				' Stores the finished schema in BaseSchema, which is what the Schema property
				' returns. It is then registered with the provider under the table name, so the
				' same table object is found through the provider as well as through this class.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ExistenciasValores",schemaTable)
			End If
		End Sub
		
		#End Region
		
		#Region "Schema Accessor"
		''' <summary>
		''' Returns a SubSonic Query bound to this table. Reading Schema here builds the schema if
		''' needed, so a query can be created before any record exists.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' Primary key accessor, read as a plain Integer with no null handling. XmlAttribute makes
		''' each mapped property serialize as an attribute named after its column; the HasValue
		''' companions carry XmlIgnore and stay out of the XML.
		''' </summary>
		<XmlAttribute("PK_ExistenciasValores")> _
		Public Property PK_ExistenciasValores() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_ExistenciasValores)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_ExistenciasValores, value)
			End Set
		End Property
		
		<XmlAttribute("FK_Existencias")> _
		Public Property FK_Existencias() As integer 
			Get
				' Reads the column as a nullable Integer and turns NULL into 0. A returned 0
				' therefore does not tell a missing value from a stored zero;
				' FK_ExistenciasHasValue does. The setter always stores a real integer and never
				' NULL.
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Existencias)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As integer)
				SetColumnValue(Columns.FK_Existencias, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_ExistenciasHasValue() As Boolean
			Get
				' True whenever the column currently holds a non-null value, regardless of what
				' that value is.
				Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Existencias) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				' Setting False writes Nothing, which clears the column to NULL. Setting True
				' stores 0 only when the column is NULL and leaves an existing value alone.
				' Example: with 7 stored, assigning True keeps 7; assigning False makes the getter
				' return 0 and this property return False.
				If Not value Then
					SetColumnValue(Columns.FK_Existencias, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Existencias) Is Nothing Then
						SetColumnValue(Columns.FK_Existencias, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("FK_Produto")> _
		Public Property FK_Produto() As integer 
			Get
				' Same null-to-zero rule as FK_Existencias, applied to FK_Produto. FK_familia and
				' all the Double properties below follow the same getter and HasValue pattern.
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As integer)
				SetColumnValue(Columns.FK_Produto, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_ProdutoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.FK_Produto, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto) Is Nothing Then
						SetColumnValue(Columns.FK_Produto, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("FK_familia")> _
		Public Property FK_familia() As integer 
			Get
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_familia)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As integer)
				SetColumnValue(Columns.FK_familia, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_familiaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_familia) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.FK_familia, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Integer))(Columns.FK_familia) Is Nothing Then
						SetColumnValue(Columns.FK_familia, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("NomeFamilia")> _
		Public Property NomeFamilia() As string 
			Get
				' String properties have no HasValue companion and no substitution in the getter.
				' Whatever GetColumnValue yields for the column is returned unchanged.
				Return GetColumnValue(Of string)(Columns.NomeFamilia)
			End Get
			Set(ByVal value As string)
				SetColumnValue(Columns.NomeFamilia, value)
			End Set
		End Property
		
		<XmlAttribute("NomeProduto")> _
		Public Property NomeProduto() As string 
			Get
				Return GetColumnValue(Of string)(Columns.NomeProduto)
			End Get
			Set(ByVal value As string)
				SetColumnValue(Columns.NomeProduto, value)
			End Set
		End Property
		
		<XmlAttribute("UnidadeInicial")> _
		Public Property UnidadeInicial() As double 
			Get
				' Double columns follow the same pattern with Nullable(Of Double). An unset
				' UnidadeInicial reads as 0, while UnidadeInicialHasValue returns False for it.
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.UnidadeInicial)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.UnidadeInicial, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property UnidadeInicialHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.UnidadeInicial) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.UnidadeInicial, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.UnidadeInicial) Is Nothing Then
						SetColumnValue(Columns.UnidadeInicial, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("CustoMedioInicial")> _
		Public Property CustoMedioInicial() As double 
			Get
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.CustoMedioInicial)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.CustoMedioInicial, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CustoMedioInicialHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.CustoMedioInicial) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.CustoMedioInicial, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.CustoMedioInicial) Is Nothing Then
						SetColumnValue(Columns.CustoMedioInicial, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("TotalInicial")> _
		Public Property TotalInicial() As double 
			Get
				' TotalInicial is stored as assigned. No property in this class computes it from
				' the unit or average-cost columns, so keeping these figures consistent is the
				' caller's job.
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TotalInicial)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.TotalInicial, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property TotalInicialHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.TotalInicial) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.TotalInicial, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.TotalInicial) Is Nothing Then
						SetColumnValue(Columns.TotalInicial, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("TotalFinal")> _
		Public Property TotalFinal() As double 
			Get
				' TotalFinal, like TotalInicial, is an independent stored value. Changing
				' UnidadeFinal or CustoMedioFinal does not update it.
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TotalFinal)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.TotalFinal, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property TotalFinalHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.TotalFinal) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.TotalFinal, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.TotalFinal) Is Nothing Then
						SetColumnValue(Columns.TotalFinal, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("CustoMedioFinal")> _
		Public Property CustoMedioFinal() As double 
			Get
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.CustoMedioFinal)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.CustoMedioFinal, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CustoMedioFinalHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.CustoMedioFinal) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.CustoMedioFinal, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.CustoMedioFinal) Is Nothing Then
						SetColumnValue(Columns.CustoMedioFinal, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("UnidadeFinal")> _
		Public Property UnidadeFinal() As double 
			Get
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.UnidadeFinal)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.UnidadeFinal, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property UnidadeFinalHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.UnidadeFinal) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.UnidadeFinal, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.UnidadeFinal) Is Nothing Then
						SetColumnValue(Columns.UnidadeFinal, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("QtEntrada")> _
		Public Property QtEntrada() As double 
			Get
				' QtEntrada reads as 0 when NULL. The same applies to ValorEntrada and QtSaida, so
				' a sum of these getters treats missing figures as zero.
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.QtEntrada)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.QtEntrada, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property QtEntradaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.QtEntrada) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.QtEntrada, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.QtEntrada) Is Nothing Then
						SetColumnValue(Columns.QtEntrada, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorEntrada")> _
		Public Property ValorEntrada() As double 
			Get
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorEntrada)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.ValorEntrada, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorEntradaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorEntrada) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.ValorEntrada, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.ValorEntrada) Is Nothing Then
						SetColumnValue(Columns.ValorEntrada, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("QtSaida")> _
		Public Property QtSaida() As double 
			Get
				Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.QtSaida)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As double)
				SetColumnValue(Columns.QtSaida, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property QtSaidaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of Double))(Columns.QtSaida) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.QtSaida, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of Double))(Columns.QtSaida) Is Nothing Then
						SetColumnValue(Columns.QtSaida, 0)
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("ContaPOC")> _
		Public Property ContaPOC() As string 
			Get
				' The getter and setter do not check length. The 100-character limit exists only
				' in the schema description.
				Return GetColumnValue(Of string)(Columns.ContaPOC)
			End Get
			Set(ByVal value As string)
				SetColumnValue(Columns.ContaPOC, value)
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' Date getters turn NULL into a fixed sentinel DateTime rather than
				' DateTime.MinValue. A comparison against that sentinel cannot tell a NULL from a
				' stored sentinel; CreatedOnHasValue can.
				Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not columnValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()>
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
						' Assigning True to a NULL CreatedOn stores the same sentinel the getter
						' already returns. The getter's result does not change, but the column is
						' no longer NULL and the sentinel will be saved.
						SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As string 
			Get
				Return GetColumnValue(Of string)(Columns.CreatedBy)
			End Get
			Set(ByVal value As string)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' Same sentinel-for-NULL rule as CreatedOn, applied to ModifiedOn.
				Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not columnValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()>
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
						SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As string 
			Get
				Return GetColumnValue(Of string)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As string)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				' DeletedOn is only data in this class. No method here filters, hides or refuses
				' records based on it.
				Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not columnValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()>
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				Else
					If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
						SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
					End If
				End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As string 
			Get
				' Like CreatedBy and ModifiedBy, this is a plain string property with no default
				' and no substitution for NULL.
				Return GetColumnValue(Of string)(Columns.DeletedBy)
			End Get
			Set(ByVal value As string)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		
		#Region "ForeignKey Properties "
		
		
		#End Region
			
		
		#Region "Methods "
		
		'no foreign key tables defined (0)
		'no ManyToMany tables defined (0)
		
		#Region "Shared - OBSOLETE"
		''' <summary>
		''' Creates and saves a new row from one argument per column, excluding the identity key.
		''' Every parameter has a non-nullable type and is assigned through its setter, so no
		''' numeric or date column is left NULL; passing 0 stores 0. To keep a column NULL, build an
		''' instance directly and use the HasValue properties.
		''' </summary>
		Public Shared Sub Insert(varFK_Existencias As Integer,varFK_Produto As Integer,varFK_familia As Integer,varNomeFamilia As String,varNomeProduto As String,varUnidadeInicial As Double,varCustoMedioInicial As Double,varTotalInicial As Double,varTotalFinal As Double,varCustoMedioFinal As Double,varUnidadeFinal As Double,varQtEntrada As Double,varValorEntrada As Double,varQtSaida As Double,varContaPOC As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' The parameterless constructor applies defaults and marks the record new, and each
			' assignment below then overwrites a default.
			Dim item As New P_ExistenciasValores()
			
			item.FK_Existencias = varFK_Existencias
			
			item.FK_Produto = varFK_Produto
			
			item.FK_familia = varFK_familia
			
			item.NomeFamilia = varNomeFamilia
			
			item.NomeProduto = varNomeProduto
			
			item.UnidadeInicial = varUnidadeInicial
			
			item.CustoMedioInicial = varCustoMedioInicial
			
			item.TotalInicial = varTotalInicial
			
			item.TotalFinal = varTotalFinal
			
			item.CustoMedioFinal = varCustoMedioFinal
			
			item.UnidadeFinal = varUnidadeFinal
			
			item.QtEntrada = varQtEntrada
			
			item.ValorEntrada = varValorEntrada
			
			item.QtSaida = varQtSaida
			
			item.ContaPOC = varContaPOC
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		
			' The user name given to Save comes from the web request's user when an HttpContext
			' exists, and otherwise from the current thread's principal. This lets the helper run
			' both inside and outside ASP.NET.
			If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If 
		End Sub
		
		''' <summary>
		''' Overwrites the row whose key is varPK_ExistenciasValores with the supplied values,
		''' without reading the row first. Every column, including CreatedOn and CreatedBy, is
		''' replaced by its argument, so values meant to stay the same must be passed back
		''' unchanged.
		''' </summary>
		Public Shared Sub Update(varPK_ExistenciasValores As Integer,varFK_Existencias As Integer,varFK_Produto As Integer,varFK_familia As Integer,varNomeFamilia As String,varNomeProduto As String,varUnidadeInicial As Double,varCustoMedioInicial As Double,varTotalInicial As Double,varTotalFinal As Double,varCustoMedioFinal As Double,varUnidadeFinal As Double,varQtEntrada As Double,varValorEntrada As Double,varQtSaida As Double,varContaPOC As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			Dim item As New P_ExistenciasValores()
			
				' The key must be set for the update to target the right row. The remaining
				' assignments replace whatever defaults the constructor applied.
				item.PK_ExistenciasValores = varPK_ExistenciasValores
			
				item.FK_Existencias = varFK_Existencias
			
				item.FK_Produto = varFK_Produto
			
				item.FK_familia = varFK_familia
			
				item.NomeFamilia = varNomeFamilia
			
				item.NomeProduto = varNomeProduto
			
				item.UnidadeInicial = varUnidadeInicial
			
				item.CustoMedioInicial = varCustoMedioInicial
			
				item.TotalInicial = varTotalInicial
			
				item.TotalFinal = varTotalFinal
			
				item.CustoMedioFinal = varCustoMedioFinal
			
				item.UnidadeFinal = varUnidadeFinal
			
				item.QtEntrada = varQtEntrada
			
				item.ValorEntrada = varValorEntrada
			
				item.QtSaida = varQtSaida
			
				item.ContaPOC = varContaPOC
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.DeletedOn = varDeletedOn
			
				item.DeletedBy = varDeletedBy
			
			' Clears the new flag that the constructor set, so Save updates the row identified by
			' the key above instead of inserting another one.
			item.IsNew = false
			If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If 
		End Sub
		#End Region
		
		#End Region
		
		#Region "Typed Columns"
		
		
        ''' <summary>
        ''' Returns the column at position 0. Each typed accessor indexes Schema.Columns by
        ''' position, so it is correct only while GetTableSchema adds the columns in this same
        ''' order.
        ''' </summary>
        Public Shared ReadOnly Property PK_ExistenciasValoresColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
		
		Public Shared ReadOnly Property FK_ExistenciasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_familiaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeFamiliaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeProdutoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property UnidadeInicialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property CustoMedioInicialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property TotalInicialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property TotalFinalColumn() As TableSchema.TableColumn
			Get
				' Position 9 is TotalFinal, the tenth column added. The final figures come in the
				' order total, average cost, units, which is the reverse of the initial group.
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property CustoMedioFinalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property UnidadeFinalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property QtEntradaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorEntradaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property QtSaidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		''' <summary>
		''' Positions 16 to 21 are the audit columns in the order created, modified, deleted, with
		''' each date before its user name.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				' Position 21 is the last one. GetTableSchema adds exactly 22 columns, at
				' positions 0 to 21.
				Return Schema.Columns(21)
			End Get
		End Property
		
		#End Region	
			
		#Region "Columns Struct"
		''' <summary>
		''' Holds each column name as a shared string, so the properties name columns through these
		''' fields instead of literals. Each value must equal the ColumnName given in
		''' GetTableSchema, or the lookups by name will not find the column.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member to compile. This
			''' field fills that role and nothing in the class reads it.
			''' </summary>
			Dim x As Integer
		 ''' <summary>
		 ''' These are Shared fields rather than constants, so their values are read each time a
		 ''' property getter or setter runs.
		 ''' </summary>
		 Public Shared PK_ExistenciasValores As String = "PK_ExistenciasValores"
    Public Shared FK_Existencias As String = "FK_Existencias"
    Public Shared FK_Produto As String = "FK_Produto"
    Public Shared FK_familia As String = "FK_familia"
    Public Shared NomeFamilia As String = "NomeFamilia"
    Public Shared NomeProduto As String = "NomeProduto"
    Public Shared UnidadeInicial As String = "UnidadeInicial"
    Public Shared CustoMedioInicial As String = "CustoMedioInicial"
    Public Shared TotalInicial As String = "TotalInicial"
    Public Shared TotalFinal As String = "TotalFinal"
    Public Shared CustoMedioFinal As String = "CustoMedioFinal"
    Public Shared UnidadeFinal As String = "UnidadeFinal"
    Public Shared QtEntrada As String = "QtEntrada"
    Public Shared ValorEntrada As String = "ValorEntrada"
    Public Shared QtSaida As String = "QtSaida"
    Public Shared ContaPOC As String = "ContaPOC"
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
