' Maps rows of the dbo table D_IntegracaoMEGA, reached through the SubSonicProviderContabilidade
' data provider, onto a SubSonic ActiveRecord with one typed property per column. The table schema
' is built in GetTableSchema, kept in the shared BaseSchema and registered with the provider.
' Every constructor, the Schema property and the typed column accessors pass through that step
' first, so the schema exists before any column is read or written. Property getters and setters
' go through GetColumnValue and SetColumnValue, keyed by the names in the Columns structure.
' Nullable columns get a companion HasValue property that tells a null apart from the fallback
' value the getter returns, and the shared Insert and Update methods fill a fresh instance from
' their arguments and save it under the current web or thread user name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' Serializable, together with the XmlAttribute markings on the column properties, lets a
	''' record be serialized with each column as an attribute, while the HasValue companions carry
	''' XmlIgnore and stay out of the XML.
	''' </summary>
	<Serializable> _
	Public Class D_IntegracaoMEGA
		Inherits ActiveRecord(Of D_IntegracaoMEGA)
#Region " .ctors and Default Settings "
		
		''' <summary>
		''' Builds a blank record in a fixed order: schema first, because SetDefaults and every
		''' column access need it, then the base class defaults, then MarkNew so that a later Save
		''' inserts a row rather than updating one.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it
		''' calls ForceDefaults to take the database defaults, and with False the record starts with
		''' no defaults applied. In both cases it is marked new.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' Shared by the parameterless constructor and both loading constructors, so all three
		''' apply defaults the same way.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by its primary key value, PK_IntegracaoMEGA. Defaults are applied
		''' before LoadByKey, so the values loaded from the row overwrite them and not the reverse.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Works like the key constructor but matches on any column, so columnName has to be one of
		''' the table's column names; the strings in the Columns structure, such as Columns.NIF, are
		''' exactly those names.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub
		
		''' <summary>
		''' Every construction path calls this before touching column values. Repeat calls only cost
		''' the IsSchemaInitialized check inside GetTableSchema.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
#End Region
		
#Region " Schema and Query Accessor  "
		''' <summary>
		''' Lazy entry point to the shared schema, so shared callers such as CreateQuery and the
		''' typed column properties get a built schema without creating an instance first.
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
		''' Builds the column list only while IsSchemaInitialized reports false. The position of
		''' each Add call matters: the typed column properties further down read Schema.Columns by
		''' index 0 to 23, so inserting, removing or reordering a column here shifts every index
		''' after it and makes those properties return the wrong column.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_IntegracaoMEGA", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Starts with an empty collection, so each column's index is simply the order in
				' which it is added below.
				schema.Columns = New TableSchema.TableColumnCollection()
				' Owner schema name for the table, kept with the table definition.
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_IntegracaoMEGA As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 0 and the only column that is both non-nullable and auto-increment. The
				' database assigns its value on insert, which is why Insert takes no key argument
				' while Update must receive one to say which row to write.
				colvarPK_IntegracaoMEGA.ColumnName = "PK_IntegracaoMEGA"
				colvarPK_IntegracaoMEGA.DataType = DbType.Int32
				colvarPK_IntegracaoMEGA.MaxLength = 0
				colvarPK_IntegracaoMEGA.AutoIncrement = True
				colvarPK_IntegracaoMEGA.IsNullable = False
				colvarPK_IntegracaoMEGA.IsPrimaryKey = True
				colvarPK_IntegracaoMEGA.IsForeignKey = False
				colvarPK_IntegracaoMEGA.IsReadOnly = False
				schema.Columns.Add(colvarPK_IntegracaoMEGA)
				
				' Index 1. MaxLength is 0 here and on every other numeric, date and boolean
				' column, and only the AnsiString columns declare a length.
				Dim colvaranoeconomico_unused As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvaranoeconomico_unused.ColumnName = "anoeconomico_unused"
				colvaranoeconomico_unused.DataType = DbType.Int32
				colvaranoeconomico_unused.MaxLength = 0
				colvaranoeconomico_unused.AutoIncrement = False
				colvaranoeconomico_unused.IsNullable = True
				colvaranoeconomico_unused.IsPrimaryKey = False
				colvaranoeconomico_unused.IsForeignKey = False
				colvaranoeconomico_unused.IsReadOnly = False
				schema.Columns.Add(colvaranoeconomico_unused)
				
				' Index 2, a nullable Int32 like the other integer columns after the key.
				Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnoLetivo.ColumnName = "AnoLetivo"
				colvarAnoLetivo.DataType = DbType.Int32
				colvarAnoLetivo.MaxLength = 0
				colvarAnoLetivo.AutoIncrement = False
				colvarAnoLetivo.IsNullable = True
				colvarAnoLetivo.IsPrimaryKey = False
				colvarAnoLetivo.IsForeignKey = False
				colvarAnoLetivo.IsReadOnly = False
				schema.Columns.Add(colvarAnoLetivo)
				
				' Index 3. Despite its name, this column and FK_Encargo are declared with
				' IsForeignKey False, so the schema records no relation from either of them to
				' another table.
				Dim colvarFK_escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_escola.ColumnName = "FK_escola"
				colvarFK_escola.DataType = DbType.Int32
				colvarFK_escola.MaxLength = 0
				colvarFK_escola.AutoIncrement = False
				colvarFK_escola.IsNullable = True
				colvarFK_escola.IsPrimaryKey = False
				colvarFK_escola.IsForeignKey = False
				colvarFK_escola.IsReadOnly = False
				schema.Columns.Add(colvarFK_escola)
				
				' Index 4, declared the same way as FK_escola, with no relation recorded.
				Dim colvarFK_Encargo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Encargo.ColumnName = "FK_Encargo"
				colvarFK_Encargo.DataType = DbType.Int32
				colvarFK_Encargo.MaxLength = 0
				colvarFK_Encargo.AutoIncrement = False
				colvarFK_Encargo.IsNullable = True
				colvarFK_Encargo.IsPrimaryKey = False
				colvarFK_Encargo.IsForeignKey = False
				colvarFK_Encargo.IsReadOnly = False
				schema.Columns.Add(colvarFK_Encargo)
				
				' Index 5, another nullable Int32 kept separately from AnoLetivo.
				Dim colvarAnoLetivoIGEFE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnoLetivoIGEFE.ColumnName = "AnoLetivoIGEFE"
				colvarAnoLetivoIGEFE.DataType = DbType.Int32
				colvarAnoLetivoIGEFE.MaxLength = 0
				colvarAnoLetivoIGEFE.AutoIncrement = False
				colvarAnoLetivoIGEFE.IsNullable = True
				colvarAnoLetivoIGEFE.IsPrimaryKey = False
				colvarAnoLetivoIGEFE.IsForeignKey = False
				colvarAnoLetivoIGEFE.IsReadOnly = False
				schema.Columns.Add(colvarAnoLetivoIGEFE)
				
				' Index 6. AnsiString is the non-Unicode string type, and 100 is the declared
				' maximum length. The String property setter does not enforce it.
				Dim colvarIdPedido As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdPedido.ColumnName = "IdPedido"
				colvarIdPedido.DataType = DbType.AnsiString
				colvarIdPedido.MaxLength = 100
				colvarIdPedido.AutoIncrement = False
				colvarIdPedido.IsNullable = True
				colvarIdPedido.IsPrimaryKey = False
				colvarIdPedido.IsForeignKey = False
				colvarIdPedido.IsReadOnly = False
				schema.Columns.Add(colvarIdPedido)
				
				' Index 7, non-Unicode text of up to 255 characters.
				Dim colvarEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarEntidade.ColumnName = "Entidade"
				colvarEntidade.DataType = DbType.AnsiString
				colvarEntidade.MaxLength = 255
				colvarEntidade.AutoIncrement = False
				colvarEntidade.IsNullable = True
				colvarEntidade.IsPrimaryKey = False
				colvarEntidade.IsForeignKey = False
				colvarEntidade.IsReadOnly = False
				schema.Columns.Add(colvarEntidade)
				
				' Index 8, non-Unicode text limited to 15 characters in the schema.
				Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNIF.ColumnName = "NIF"
				colvarNIF.DataType = DbType.AnsiString
				colvarNIF.MaxLength = 15
				colvarNIF.AutoIncrement = False
				colvarNIF.IsNullable = True
				colvarNIF.IsPrimaryKey = False
				colvarNIF.IsForeignKey = False
				colvarNIF.IsReadOnly = False
				schema.Columns.Add(colvarNIF)
				
				' Index 9. Double is binary floating point, so amounts stored here are not exact
				' decimal values.
				Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarValor.ColumnName = "Valor"
				colvarValor.DataType = DbType.Double
				colvarValor.MaxLength = 0
				colvarValor.AutoIncrement = False
				colvarValor.IsNullable = True
				colvarValor.IsPrimaryKey = False
				colvarValor.IsForeignKey = False
				colvarValor.IsReadOnly = False
				schema.Columns.Add(colvarValor)
				
				' Index 10. This column and FF each allow 6 characters and Medida allows 3, which
				' makes them the shortest text columns in the table.
				Dim colvarAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAtividade.ColumnName = "Atividade"
				colvarAtividade.DataType = DbType.AnsiString
				colvarAtividade.MaxLength = 6
				colvarAtividade.AutoIncrement = False
				colvarAtividade.IsNullable = True
				colvarAtividade.IsPrimaryKey = False
				colvarAtividade.IsForeignKey = False
				colvarAtividade.IsReadOnly = False
				schema.Columns.Add(colvarAtividade)
				
				' Index 11, with the same 50-character limit as the two Rubrica columns.
				Dim colvarConta As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarConta.ColumnName = "Conta"
				colvarConta.DataType = DbType.AnsiString
				colvarConta.MaxLength = 50
				colvarConta.AutoIncrement = False
				colvarConta.IsNullable = True
				colvarConta.IsPrimaryKey = False
				colvarConta.IsForeignKey = False
				colvarConta.IsReadOnly = False
				schema.Columns.Add(colvarConta)
				
				' Index 12, limited to 6 characters.
				Dim colvarFF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFF.ColumnName = "FF"
				colvarFF.DataType = DbType.AnsiString
				colvarFF.MaxLength = 6
				colvarFF.AutoIncrement = False
				colvarFF.IsNullable = True
				colvarFF.IsPrimaryKey = False
				colvarFF.IsForeignKey = False
				colvarFF.IsReadOnly = False
				schema.Columns.Add(colvarFF)
				
				' Index 13, limited to 3 characters.
				Dim colvarMedida As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarMedida.ColumnName = "Medida"
				colvarMedida.DataType = DbType.AnsiString
				colvarMedida.MaxLength = 3
				colvarMedida.AutoIncrement = False
				colvarMedida.IsNullable = True
				colvarMedida.IsPrimaryKey = False
				colvarMedida.IsForeignKey = False
				colvarMedida.IsReadOnly = False
				schema.Columns.Add(colvarMedida)
				
				' Index 14. This column and RubricaReceita share the same shape: nullable
				' non-Unicode text of up to 50 characters.
				Dim colvarRubricaDespesa As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarRubricaDespesa.ColumnName = "RubricaDespesa"
				colvarRubricaDespesa.DataType = DbType.AnsiString
				colvarRubricaDespesa.MaxLength = 50
				colvarRubricaDespesa.AutoIncrement = False
				colvarRubricaDespesa.IsNullable = True
				colvarRubricaDespesa.IsPrimaryKey = False
				colvarRubricaDespesa.IsForeignKey = False
				colvarRubricaDespesa.IsReadOnly = False
				schema.Columns.Add(colvarRubricaDespesa)
				
				Dim colvarRubricaReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarRubricaReceita.ColumnName = "RubricaReceita"
				colvarRubricaReceita.DataType = DbType.AnsiString
				colvarRubricaReceita.MaxLength = 50
				colvarRubricaReceita.AutoIncrement = False
				colvarRubricaReceita.IsNullable = True
				colvarRubricaReceita.IsPrimaryKey = False
				colvarRubricaReceita.IsForeignKey = False
				colvarRubricaReceita.IsReadOnly = False
				schema.Columns.Add(colvarRubricaReceita)
				
				' Index 16 starts the six audit columns that run through index 21, declared as
				' DateTime/AnsiString pairs. Their DateTime properties read 1900-01-01 when the
				' column is null.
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
				
				' Index 17. This column, ModifiedBy and DeletedBy each allow up to 250 characters.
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
				
				' Index 20, a nullable DateTime like CreatedOn and ModifiedOn.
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
				
				' Index 22. This column and Ativo are nullable Booleans whose properties read
				' False for a null.
				Dim colvarCompRegistadoIgefe As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCompRegistadoIgefe.ColumnName = "CompRegistadoIgefe"
				colvarCompRegistadoIgefe.DataType = DbType.Boolean
				colvarCompRegistadoIgefe.MaxLength = 0
				colvarCompRegistadoIgefe.AutoIncrement = False
				colvarCompRegistadoIgefe.IsNullable = True
				colvarCompRegistadoIgefe.IsPrimaryKey = False
				colvarCompRegistadoIgefe.IsForeignKey = False
				colvarCompRegistadoIgefe.IsReadOnly = False
				schema.Columns.Add(colvarCompRegistadoIgefe)
				
				' Index 23 and the last column added, so AtivoColumn reads position 23.
				Dim colvarAtivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAtivo.ColumnName = "Ativo"
				colvarAtivo.DataType = DbType.Boolean
				colvarAtivo.MaxLength = 0
				colvarAtivo.AutoIncrement = False
				colvarAtivo.IsNullable = True
				colvarAtivo.IsPrimaryKey = False
				colvarAtivo.IsForeignKey = False
				colvarAtivo.IsReadOnly = False
				schema.Columns.Add(colvarAtivo)
				
				' Stores the finished schema in the shared BaseSchema, which the Schema property
				' returns and whose absence makes it rebuild.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_IntegracaoMEGA", schema)
			End If
		End Sub
		
		''' <summary>
		''' Each call returns a new Query over this table's schema, so conditions added to one query
		''' do not carry over to another. Going through Schema builds the schema first if needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
#End Region
		
#Region " Props "
		
		''' <summary>
		''' Read as a plain Integer because the column cannot be null. Update sets this together
		''' with IsNew = False to choose the row that Save writes.
		''' </summary>
		<XmlAttribute("PK_IntegracaoMEGA")> _
		Public Property PK_IntegracaoMEGA As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_IntegracaoMEGA)
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.PK_IntegracaoMEGA, value)
			End Set
		End Property
		
		''' <summary>
		''' The getter reads Integer?, and Return Nothing inside an Integer property yields 0, so a
		''' null column and a stored 0 both read as 0; anoeconomico_unusedHasValue tells them apart.
		''' The setter always writes a non-null value, so this property alone can never store a
		''' null.
		''' </summary>
		<XmlAttribute("anoeconomico_unused")> _
		Public Property anoeconomico_unused As Integer
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.anoeconomico_unused)
				If temp IsNot Nothing Then
					Return CType(temp, Integer)
				Else
					Return Nothing
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.anoeconomico_unused, value)
			End Set
		End Property
		
		''' <summary>
		''' The getter is True exactly when the column is not null. The setter with False writes
		''' null. With True it writes 0 only if the column is currently null, so null becomes 0
		''' while a stored 7 stays 7.
		''' </summary>
		<XmlIgnore()> _
		Public Property anoeconomico_unusedHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.anoeconomico_unused) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Integer? = GetColumnValue(Of Integer?)(Columns.anoeconomico_unused)
				If Not value Then
					SetColumnValue(Columns.anoeconomico_unused, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.anoeconomico_unused, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Same pattern as anoeconomico_unused: a row whose AnoLetivo is null reads 0 here and
		''' False in AnoLetivoHasValue.
		''' </summary>
		<XmlAttribute("AnoLetivo")> _
		Public Property AnoLetivo As Integer
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
				If temp IsNot Nothing Then
					Return CType(temp, Integer)
				Else
					Return Nothing
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.AnoLetivo, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting this to True on a null column stores 0, which afterwards reads the same as a
		''' real 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoLetivoHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.AnoLetivo) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
				If Not value Then
					SetColumnValue(Columns.AnoLetivo, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.AnoLetivo, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Reads 0 for null, so a caller comparing against 0 cannot tell "no value" from a stored 0
		''' without FK_escolaHasValue.
		''' </summary>
		<XmlAttribute("FK_escola")> _
		Public Property FK_escola As Integer
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_escola)
				If temp IsNot Nothing Then
					Return CType(temp, Integer)
				Else
					Return Nothing
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_escola, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears the column to null, and True fills in 0 only when it is empty.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_escolaHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_escola) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Integer? = GetColumnValue(Of Integer?)(Columns.FK_escola)
				If Not value Then
					SetColumnValue(Columns.FK_escola, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.FK_escola, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Null reads as 0, as with the other nullable integers, and FK_EncargoHasValue shows which
		''' case applies.
		''' </summary>
		<XmlAttribute("FK_Encargo")> _
		Public Property FK_Encargo As Integer
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
				If temp IsNot Nothing Then
					Return CType(temp, Integer)
				Else
					Return Nothing
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_Encargo, value)
			End Set
		End Property
		
		''' <summary>
		''' Follows the same rule as the other integer HasValue setters: only a null is replaced, by
		''' 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EncargoHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_Encargo) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
				If Not value Then
					SetColumnValue(Columns.FK_Encargo, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.FK_Encargo, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Null reads as 0, and AnoLetivoIGEFEHasValue separates that from a stored 0.
		''' </summary>
		<XmlAttribute("AnoLetivoIGEFE")> _
		Public Property AnoLetivoIGEFE As Integer
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivoIGEFE)
				If temp IsNot Nothing Then
					Return CType(temp, Integer)
				Else
					Return Nothing
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.AnoLetivoIGEFE, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True writes 0 only when the column is null.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoLetivoIGEFEHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.AnoLetivoIGEFE) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivoIGEFE)
				If Not value Then
					SetColumnValue(Columns.AnoLetivoIGEFE, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.AnoLetivoIGEFE, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' String columns get no HasValue companion because a null passes straight through the
		''' getter as Nothing. The 100-character schema limit is not checked here.
		''' </summary>
		<XmlAttribute("IdPedido")> _
		Public Property IdPedido As String
			Get
				Return GetColumnValue(Of String)(Columns.IdPedido)
			End Get
			Set(value As String)
				SetColumnValue(Columns.IdPedido, value)
			End Set
		End Property
		
		''' <summary>
		''' A null column comes back as Nothing, and the 255-character limit is left to the
		''' database.
		''' </summary>
		<XmlAttribute("Entidade")> _
		Public Property Entidade As String
			Get
				Return GetColumnValue(Of String)(Columns.Entidade)
			End Get
			Set(value As String)
				SetColumnValue(Columns.Entidade, value)
			End Set
		End Property
		
		''' <summary>
		''' Stores whatever string it is given, and the 15-character limit exists only in the
		''' schema.
		''' </summary>
		<XmlAttribute("NIF")> _
		Public Property NIF As String
			Get
				Return GetColumnValue(Of String)(Columns.NIF)
			End Get
			Set(value As String)
				SetColumnValue(Columns.NIF, value)
			End Set
		End Property
		
		''' <summary>
		''' Return Nothing inside a Double property yields 0.0, so a null amount and a stored 0.0
		''' read the same; ValorHasValue is the only way to tell them apart.
		''' </summary>
		<XmlAttribute("Valor")> _
		Public Property Valor As Double
			Get
				Dim temp As Double? = GetColumnValue(Of Double?)(Columns.Valor)
				If temp IsNot Nothing Then
					Return CType(temp, Double)
				Else
					Return Nothing
				End If
			End Get
			Set(value As Double)
				SetColumnValue(Columns.Valor, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears the amount to null. True writes 0 only when it is currently null, and an
		''' existing amount such as 12.5 is left as it is.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Double?)(Columns.Valor) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Double? = GetColumnValue(Of Double?)(Columns.Valor)
				If Not value Then
					SetColumnValue(Columns.Valor, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.Valor, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Passes null through as Nothing. The 6-character limit is not enforced by the setter.
		''' </summary>
		<XmlAttribute("Atividade")> _
		Public Property Atividade As String
			Get
				Return GetColumnValue(Of String)(Columns.Atividade)
			End Get
			Set(value As String)
				SetColumnValue(Columns.Atividade, value)
			End Set
		End Property
		
		''' <summary>
		''' A null account comes back as Nothing.
		''' </summary>
		<XmlAttribute("Conta")> _
		Public Property Conta As String
			Get
				Return GetColumnValue(Of String)(Columns.Conta)
			End Get
			Set(value As String)
				SetColumnValue(Columns.Conta, value)
			End Set
		End Property
		
		''' <summary>
		''' Has the same 6-character limit as Atividade and no check in the setter.
		''' </summary>
		<XmlAttribute("FF")> _
		Public Property FF As String
			Get
				Return GetColumnValue(Of String)(Columns.FF)
			End Get
			Set(value As String)
				SetColumnValue(Columns.FF, value)
			End Set
		End Property
		
		''' <summary>
		''' The shortest text column, declared with 3 characters.
		''' </summary>
		<XmlAttribute("Medida")> _
		Public Property Medida As String
			Get
				Return GetColumnValue(Of String)(Columns.Medida)
			End Get
			Set(value As String)
				SetColumnValue(Columns.Medida, value)
			End Set
		End Property
		
		''' <summary>
		''' A null column reads as Nothing, as with the other string properties.
		''' </summary>
		<XmlAttribute("RubricaDespesa")> _
		Public Property RubricaDespesa As String
			Get
				Return GetColumnValue(Of String)(Columns.RubricaDespesa)
			End Get
			Set(value As String)
				SetColumnValue(Columns.RubricaDespesa, value)
			End Set
		End Property
		
		''' <summary>
		''' Declared like RubricaDespesa, up to 50 characters.
		''' </summary>
		<XmlAttribute("RubricaReceita")> _
		Public Property RubricaReceita As String
			Get
				Return GetColumnValue(Of String)(Columns.RubricaReceita)
			End Get
			Set(value As String)
				SetColumnValue(Columns.RubricaReceita, value)
			End Set
		End Property
		
		''' <summary>
		''' A null column reads as 1900-01-01, not DateTime.MinValue, so a real stored 1900-01-01
		''' looks the same as null; CreatedOnHasValue separates the two.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If temp IsNot Nothing Then
					Return CType(temp, DateTime)
				Else
					Return New System.DateTime(1900, 1, 1)
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' True on a null column writes the same 1900-01-01 that the getter already returned, so
		''' the visible date does not change while HasValue flips to True.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.CreatedOn, CType(new System.DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property
		
		''' <summary>
		''' Passes a null through as Nothing, as with the other string columns.
		''' </summary>
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		''' <summary>
		''' Same sentinel rule as CreatedOn: null reads as 1900-01-01.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If temp IsNot Nothing Then
					Return CType(temp, DateTime)
				Else
					Return New System.DateTime(1900, 1, 1)
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' False writes null, and True stores 1900-01-01 only when the column is currently null.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, CType(new System.DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property
		
		''' <summary>
		''' Declared with a 250-character limit, like CreatedBy.
		''' </summary>
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		''' <summary>
		''' Null reads as 1900-01-01, so DeletedOnHasValue, not the date itself, shows whether a
		''' deletion date is set.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If temp IsNot Nothing Then
					Return CType(temp, DateTime)
				Else
					Return New System.DateTime(1900, 1, 1)
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' True fills an empty DeletedOn with 1900-01-01, and an existing date is kept.
		''' </summary>
		<XmlIgnore()> _
		Public Property DeletedOnHasValue As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.DeletedOn, CType(new System.DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property
		
		''' <summary>
		''' A null column comes back as Nothing.
		''' </summary>
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		''' <summary>
		''' Null reads as False, the same as a stored False; CompRegistadoIgefeHasValue tells them
		''' apart.
		''' </summary>
		<XmlAttribute("CompRegistadoIgefe")> _
		Public Property CompRegistadoIgefe As Boolean
			Get
				Dim temp As Boolean? = GetColumnValue(Of Boolean?)(Columns.CompRegistadoIgefe)
				If temp IsNot Nothing Then
					Return CType(temp, Boolean)
				Else
					Return False
				End If
			End Get
			Set(value As Boolean)
				SetColumnValue(Columns.CompRegistadoIgefe, value)
			End Set
		End Property
		
		''' <summary>
		''' True on a null column stores False, and any existing True or False is left unchanged.
		''' </summary>
		<XmlIgnore()> _
		Public Property CompRegistadoIgefeHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Boolean?)(Columns.CompRegistadoIgefe) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Boolean? = GetColumnValue(Of Boolean?)(Columns.CompRegistadoIgefe)
				If Not value Then
					SetColumnValue(Columns.CompRegistadoIgefe, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.CompRegistadoIgefe, false)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Null reads as False, so a row with no value looks the same as one explicitly set to
		''' False.
		''' </summary>
		<XmlAttribute("Ativo")> _
		Public Property Ativo As Boolean
			Get
				Dim temp As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
				If temp IsNot Nothing Then
					Return CType(temp, Boolean)
				Else
					Return False
				End If
			End Get
			Set(value As Boolean)
				SetColumnValue(Columns.Ativo, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears the flag to null, and True stores False only when it is empty.
		''' </summary>
		<XmlIgnore()> _
		Public Property AtivoHasValue As Boolean
			Get
				Return Not GetColumnValue(Of Boolean?)(Columns.Ativo) Is Nothing
			End Get
			Set(value As Boolean)
				Dim colvarValue as Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
				If Not value Then
					SetColumnValue(Columns.Ativo, Nothing)
				ElseIf value AND colvarValue Is Nothing Then
					SetColumnValue(Columns.Ativo, false)
				End If
			End Set
		End Property
		
#End Region
		
		
		
#Region " Inserts and Updates "
		''' <summary>
		''' Starts from the parameterless constructor, so the record is marked new and Save inserts.
		''' Every argument goes through a typed setter that writes a concrete value, so no nullable
		''' column can be left null this way: passing 0 for FK_escola stores 0, not null. The key is
		''' not an argument because the database generates it.
		''' </summary>
		Public Shared Sub Insert(varanoeconomico_unused As Integer,varAnoLetivo As Integer,varFK_escola As Integer,varFK_Encargo As Integer,varAnoLetivoIGEFE As Integer,varIdPedido As String,varEntidade As String,varNIF As String,varValor As Double,varAtividade As String,varConta As String,varFF As String,varMedida As String,varRubricaDespesa As String,varRubricaReceita As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String,varCompRegistadoIgefe As Boolean,varAtivo As Boolean)
			Dim item As New D_IntegracaoMEGA()
			
			item.anoeconomico_unused = varanoeconomico_unused
			
			item.AnoLetivo = varAnoLetivo
			
			item.FK_escola = varFK_escola
			
			item.FK_Encargo = varFK_Encargo
			
			item.AnoLetivoIGEFE = varAnoLetivoIGEFE
			
			item.IdPedido = varIdPedido
			
			item.Entidade = varEntidade
			
			item.NIF = varNIF
			
			item.Valor = varValor
			
			item.Atividade = varAtividade
			
			item.Conta = varConta
			
			item.FF = varFF
			
			item.Medida = varMedida
			
			item.RubricaDespesa = varRubricaDespesa
			
			item.RubricaReceita = varRubricaReceita
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			item.CompRegistadoIgefe = varCompRegistadoIgefe
			
			item.Ativo = varAtivo

            ' Save receives the acting user's name. Under ASP.NET it comes from the current
            ' request's user, and outside a request it comes from the current thread's principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
		''' <summary>
		''' Does not load the existing row. It builds a fresh instance, writes every argument into
		''' it and saves it under the given key. Any column the caller does not mean to change must
		''' be passed with its current value; for example, CreatedOn has to be passed as stored, or
		''' it is replaced by whatever date is supplied.
		''' </summary>
		Public Shared Sub Update(varPK_IntegracaoMEGA As Integer,varanoeconomico_unused As Integer,varAnoLetivo As Integer,varFK_escola As Integer,varFK_Encargo As Integer,varAnoLetivoIGEFE As Integer,varIdPedido As String,varEntidade As String,varNIF As String,varValor As Double,varAtividade As String,varConta As String,varFF As String,varMedida As String,varRubricaDespesa As String,varRubricaReceita As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String,varCompRegistadoIgefe As Boolean,varAtivo As Boolean)
			Dim item As New D_IntegracaoMEGA()
			
				item.PK_IntegracaoMEGA = varPK_IntegracaoMEGA
			
				item.anoeconomico_unused = varanoeconomico_unused
			
				item.AnoLetivo = varAnoLetivo
			
				item.FK_escola = varFK_escola
			
				item.FK_Encargo = varFK_Encargo
			
				item.AnoLetivoIGEFE = varAnoLetivoIGEFE
			
				item.IdPedido = varIdPedido
			
				item.Entidade = varEntidade
			
				item.NIF = varNIF
			
				item.Valor = varValor
			
				item.Atividade = varAtividade
			
				item.Conta = varConta
			
				item.FF = varFF
			
				item.Medida = varMedida
			
				item.RubricaDespesa = varRubricaDespesa
			
				item.RubricaReceita = varRubricaReceita
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.DeletedOn = varDeletedOn
			
				item.DeletedBy = varDeletedBy
			
				item.CompRegistadoIgefe = varCompRegistadoIgefe
			
				item.Ativo = varAtivo
			
			' Has to come after the constructor's MarkNew has run. Without it, Save would treat
			' the record as new and insert a row instead of updating the row whose key was set
			' above.
			item.IsNew = False

            ' Picks the user name the same way as Insert: the web request's user when one exists,
            ' otherwise the thread principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
#End Region
		
#Region " Typed Columns "
		
		''' <summary>
		''' Each typed column accessor goes through Schema, so it builds the schema on demand and
		''' then returns the column at a fixed position. Index 0 is the key because it is the first
		''' column added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_IntegracaoMEGAColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		''' <summary>
		''' Position 1, matching the second Add call.
		''' </summary>
		Public Shared ReadOnly Property anoeconomico_unusedColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_escolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoLetivoIGEFEColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property IdPedidoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property EntidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		''' <summary>
		''' Position 9 is Valor only while the nine columns before it keep their order in
		''' GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property ContaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property MedidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property RubricaDespesaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		Public Shared ReadOnly Property RubricaReceitaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		''' <summary>
		''' Position 16, the first of the audit columns.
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
				Return Schema.Columns(21)
			End Get
		End Property
		
		Public Shared ReadOnly Property CompRegistadoIgefeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property
		
		''' <summary>
		''' Position 23, the last index. A column added after Ativo in GetTableSchema would take
		''' position 24.
		''' </summary>
		Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property
		
#End Region
		
#Region " Columns Struct "
		''' <summary>
		''' Holds the column names used as keys by GetColumnValue, SetColumnValue and LoadByParam.
		''' Each string must match the ColumnName given in GetTableSchema exactly, or the property
		''' using it addresses a column the schema does not have.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' Visual Basic requires a Structure to declare at least one instance member, and this
			''' field meets that requirement.
			''' </summary>
			Public x As Integer
			
			 ''' <summary>
			 ''' These are ordinary shared fields rather than constants, so changing one at run time
			 ''' would send every property that uses it to a different column name.
			 ''' </summary>
			 Shared PK_IntegracaoMEGA As String = "PK_IntegracaoMEGA"
			 Shared anoeconomico_unused As String = "anoeconomico_unused"
			 Shared AnoLetivo As String = "AnoLetivo"
			 Shared FK_escola As String = "FK_escola"
			 Shared FK_Encargo As String = "FK_Encargo"
			 Shared AnoLetivoIGEFE As String = "AnoLetivoIGEFE"
			 Shared IdPedido As String = "IdPedido"
			 Shared Entidade As String = "Entidade"
			 Shared NIF As String = "NIF"
			 Shared Valor As String = "Valor"
			 Shared Atividade As String = "Atividade"
			 Shared Conta As String = "Conta"
			 Shared FF As String = "FF"
			 Shared Medida As String = "Medida"
			 Shared RubricaDespesa As String = "RubricaDespesa"
			 Shared RubricaReceita As String = "RubricaReceita"
			 Shared CreatedOn As String = "CreatedOn"
			 Shared CreatedBy As String = "CreatedBy"
			 Shared ModifiedOn As String = "ModifiedOn"
			 Shared ModifiedBy As String = "ModifiedBy"
			 Shared DeletedOn As String = "DeletedOn"
			 Shared DeletedBy As String = "DeletedBy"
			 Shared CompRegistadoIgefe As String = "CompRegistadoIgefe"
			 Shared Ativo As String = "Ativo"
			
		End Structure
#End Region
		
		
	End Class
End Namespace
