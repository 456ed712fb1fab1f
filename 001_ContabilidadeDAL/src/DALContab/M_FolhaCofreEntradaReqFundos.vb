' Maps one row of the M_FolhaCofreEntradaReqFundos table, reached through the
' SubSonicProviderContabilidade data provider, onto an ActiveRecord object with a typed property
' for each of its thirteen columns. Every constructor first makes sure the shared table schema
' exists. GetTableSchema builds that schema once and registers it with the provider, and Schema,
' CreateQuery and the positional *Column properties all read it. Instance properties go through
' GetColumnValue and SetColumnValue keyed by the Columns names, and each nullable column is split
' into a plain value plus a HasValue flag. The shared Insert and Update methods fill a fresh
' object from their arguments and call Save with the current user's name.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the M_FolhaCofreEntradaReqFundos table.
	''' </summary>
	<Serializable()> _
	Public Class M_FolhaCofreEntradaReqFundos
		Inherits ActiveRecord(Of M_FolhaCofreEntradaReqFundos)
#Region ".ctors and Default Settings"

		''' <summary>
		''' Creates an unsaved row. The schema has to exist before SetDefaults can apply column
		''' defaults, and MarkNew flags the object as new so a later Save treats it as a new row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. With False no
		''' defaults of any kind are applied; with True, ForceDefaults is used instead.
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
		''' Loads an existing row by its key value. MarkNew is not called here, so the object's new
		''' or existing state is left to LoadByKey.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads the row matched on a single column; columnName is expected to be one of the
		''' Columns names, for example Columns.FK_Rubrica.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Shared entry point that makes sure the schema exists. It is called first by every
		''' constructor and on demand by the Schema property.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first access, so CreateQuery and the *Column properties work even
		''' before any instance has been constructed.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property

		Private Shared Sub GetTableSchema()
			' The build runs only while IsSchemaInitialized is false, so repeated constructor
			' calls reuse the existing BaseSchema instead of rebuilding it.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_FolhaCofreEntradaReqFundos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Columns are added in a fixed order, and the *Column properties read
				' Schema.Columns(0) through (12) by position. Inserting or reordering an Add below
				' would quietly change which column each of those properties returns.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPKFolhaCofreEntradaReqFundos As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPKFolhaCofreEntradaReqFundos.ColumnName = "PK_FolhaCofreEntradaReqFundos"
				colvarPKFolhaCofreEntradaReqFundos.DataType = DbType.Int32
				colvarPKFolhaCofreEntradaReqFundos.MaxLength = 0
				' Identity column whose value is generated on insert, which is why Insert never
				' assigns PK_FolhaCofreEntradaReqFundos.
				colvarPKFolhaCofreEntradaReqFundos.AutoIncrement = True
				colvarPKFolhaCofreEntradaReqFundos.IsNullable = False
				colvarPKFolhaCofreEntradaReqFundos.IsPrimaryKey = True
				colvarPKFolhaCofreEntradaReqFundos.IsForeignKey = False
				colvarPKFolhaCofreEntradaReqFundos.IsReadOnly = False
				schemaTable.Columns.Add(colvarPKFolhaCofreEntradaReqFundos)

				Dim colvarFKFolhaCofreEntrada As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKFolhaCofreEntrada.ColumnName = "FK_FolhaCofreEntrada"
				colvarFKFolhaCofreEntrada.DataType = DbType.Int32
				colvarFKFolhaCofreEntrada.MaxLength = 0
				colvarFKFolhaCofreEntrada.AutoIncrement = False
				' Declared nullable, which matches the Nullable(Of Integer) reads in the
				' FK_FolhaCofreEntrada property and its HasValue flag.
				colvarFKFolhaCofreEntrada.IsNullable = True
				colvarFKFolhaCofreEntrada.IsPrimaryKey = False
				colvarFKFolhaCofreEntrada.IsForeignKey = False
				colvarFKFolhaCofreEntrada.IsReadOnly = False
				schemaTable.Columns.Add(colvarFKFolhaCofreEntrada)

				Dim colvarFKRequisicaoFundosValor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKRequisicaoFundosValor.ColumnName = "FK_RequisicaoFundosValor"
				colvarFKRequisicaoFundosValor.DataType = DbType.Int32
				colvarFKRequisicaoFundosValor.MaxLength = 0
				colvarFKRequisicaoFundosValor.AutoIncrement = False
				colvarFKRequisicaoFundosValor.IsNullable = True
				colvarFKRequisicaoFundosValor.IsPrimaryKey = False
				colvarFKRequisicaoFundosValor.IsForeignKey = False
				colvarFKRequisicaoFundosValor.IsReadOnly = False
				schemaTable.Columns.Add(colvarFKRequisicaoFundosValor)

				Dim colvarFKRubrica As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKRubrica.ColumnName = "FK_Rubrica"
				colvarFKRubrica.DataType = DbType.Int32
				colvarFKRubrica.MaxLength = 0
				colvarFKRubrica.AutoIncrement = False
				colvarFKRubrica.IsNullable = True
				colvarFKRubrica.IsPrimaryKey = False
				colvarFKRubrica.IsForeignKey = False
				colvarFKRubrica.IsReadOnly = False
				schemaTable.Columns.Add(colvarFKRubrica)

				Dim colvarNomeRubrica As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNomeRubrica.ColumnName = "NomeRubrica"
				colvarNomeRubrica.DataType = DbType.AnsiString
				' 50 here and 255 for DescricaoRubrica bound the AnsiString columns; the integer,
				' double and date columns carry 0 because a length does not apply to them.
				colvarNomeRubrica.MaxLength = 50
				colvarNomeRubrica.AutoIncrement = False
				colvarNomeRubrica.IsNullable = True
				colvarNomeRubrica.IsPrimaryKey = False
				colvarNomeRubrica.IsForeignKey = False
				colvarNomeRubrica.IsReadOnly = False
				schemaTable.Columns.Add(colvarNomeRubrica)

				Dim colvarDescricaoRubrica As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDescricaoRubrica.ColumnName = "DescricaoRubrica"
				colvarDescricaoRubrica.DataType = DbType.AnsiString
				colvarDescricaoRubrica.MaxLength = 255
				colvarDescricaoRubrica.AutoIncrement = False
				colvarDescricaoRubrica.IsNullable = True
				colvarDescricaoRubrica.IsPrimaryKey = False
				colvarDescricaoRubrica.IsForeignKey = False
				colvarDescricaoRubrica.IsReadOnly = False
				schemaTable.Columns.Add(colvarDescricaoRubrica)

				Dim colvarValorRubrica As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorRubrica.ColumnName = "ValorRubrica"
				' ValorRubrica, ValorRecebido and ValorPorReceber are all DbType.Double and
				' surface as Double properties backed by Nullable(Of Double) reads.
				colvarValorRubrica.DataType = DbType.Double
				colvarValorRubrica.MaxLength = 0
				colvarValorRubrica.AutoIncrement = False
				colvarValorRubrica.IsNullable = True
				colvarValorRubrica.IsPrimaryKey = False
				colvarValorRubrica.IsForeignKey = False
				colvarValorRubrica.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorRubrica)

				Dim colvarValorRecebido As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorRecebido.ColumnName = "ValorRecebido"
				colvarValorRecebido.DataType = DbType.Double
				colvarValorRecebido.MaxLength = 0
				colvarValorRecebido.AutoIncrement = False
				colvarValorRecebido.IsNullable = True
				colvarValorRecebido.IsPrimaryKey = False
				colvarValorRecebido.IsForeignKey = False
				colvarValorRecebido.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorRecebido)

				Dim colvarValorPorReceber As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorPorReceber.ColumnName = "ValorPorReceber"
				colvarValorPorReceber.DataType = DbType.Double
				colvarValorPorReceber.MaxLength = 0
				colvarValorPorReceber.AutoIncrement = False
				colvarValorPorReceber.IsNullable = True
				colvarValorPorReceber.IsPrimaryKey = False
				colvarValorPorReceber.IsForeignKey = False
				colvarValorPorReceber.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorPorReceber)

				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				' CreatedOn and ModifiedOn are nullable, so their properties substitute a fixed
				' placeholder date when the stored value is NULL.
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
				colvarCreatedBy.MaxLength = 50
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
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarModifiedBy)

				' BaseSchema is assigned before the provider registration, so from here on the
				' Schema property returns this table without rebuilding it.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_FolhaCofreEntradaReqFundos", schemaTable)
			End If
		End Sub

		''' <summary>
		''' Goes through Schema rather than BaseSchema so that the schema is built first if no
		''' instance has been created yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region

#Region "Props"
		''' <summary>
		''' The key column is declared not nullable, so it is read as a plain Integer with no
		''' HasValue companion.
		''' </summary>
		<XmlAttribute("PK_FolhaCofreEntradaReqFundos")> _
		Public Property PK_FolhaCofreEntradaReqFundos() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FolhaCofreEntradaReqFundos)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_FolhaCofreEntradaReqFundos, value)
			End Set
		End Property

		<XmlAttribute("FK_FolhaCofreEntrada")> _
		Public Property FK_FolhaCofreEntrada() As Integer
			Get
				' A NULL column comes back as Nothing and is reported as 0, so 0 cannot be told
				' apart from NULL through this property. For example, a row whose
				' FK_FolhaCofreEntrada is NULL gives FK_FolhaCofreEntrada = 0 and
				' FK_FolhaCofreEntradaHasValue = False.
				Dim result = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FolhaCofreEntrada)
				Return If(result Is Nothing, CType(Nothing, Integer), result.Value)
			End Get
			Set(ByVal value As Integer)
				' This setter always stores a number and so can never write NULL; clear the column
				' through FK_FolhaCofreEntradaHasValue instead.
				SetColumnValue(Columns.FK_FolhaCofreEntrada, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_FolhaCofreEntradaHasValue() As Boolean
			Get
				' True exactly when the stored value is not NULL, including when it is 0.
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FolhaCofreEntrada) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FolhaCofreEntrada)
				' False writes NULL. True writes 0 only when the column is currently NULL, so an
				' existing value such as 7 survives setting the flag to True.
				If Not value Then
					SetColumnValue(Columns.FK_FolhaCofreEntrada, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.FK_FolhaCofreEntrada, CType(Nothing, Integer))
				End If
			End Set
		End Property

		<XmlAttribute("FK_RequisicaoFundosValor")> _
		Public Property FK_RequisicaoFundosValor() As Integer
			Get
				' Same NULL-to-0 mapping as FK_FolhaCofreEntrada; check
				' FK_RequisicaoFundosValorHasValue before treating a 0 as a real key.
				Dim result = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_RequisicaoFundosValor)
				Return If(result Is Nothing, CType(Nothing, Integer), result.Value)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_RequisicaoFundosValor, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_RequisicaoFundosValorHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_RequisicaoFundosValor) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_RequisicaoFundosValor)
				' Same rule as the other flags: False writes NULL, and True fills only a NULL with
				' 0.
				If Not value Then
					SetColumnValue(Columns.FK_RequisicaoFundosValor, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.FK_RequisicaoFundosValor, CType(Nothing, Integer))
				End If
			End Set
		End Property

		<XmlAttribute("FK_Rubrica")> _
		Public Property FK_Rubrica() As Integer
			Get
				' A NULL FK_Rubrica reads as 0; FK_RubricaHasValue tells the two apart.
				Dim result = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica)
				Return If(result Is Nothing, CType(Nothing, Integer), result.Value)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Rubrica, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_RubricaHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Rubrica)
				' False clears the column to NULL, and True keeps any existing value.
				If Not value Then
					SetColumnValue(Columns.FK_Rubrica, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.FK_Rubrica, CType(Nothing, Integer))
				End If
			End Set
		End Property

		<XmlAttribute("NomeRubrica")> _
		Public Property NomeRubrica() As String
			Get
				' String columns have no HasValue companion; the value is returned as
				' GetColumnValue yields it, with no substitute like the 0 or placeholder date used
				' by the other columns.
				Return GetColumnValue(Of String)(Columns.NomeRubrica)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NomeRubrica, value)
			End Set
		End Property

		<XmlAttribute("DescricaoRubrica")> _
		Public Property DescricaoRubrica() As String
			Get
				Return GetColumnValue(Of String)(Columns.DescricaoRubrica)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DescricaoRubrica, value)
			End Set
		End Property

		<XmlAttribute("ValorRubrica")> _
		Public Property ValorRubrica() As Double
			Get
				' NULL reads as 0. For example, a row whose ValorRubrica is NULL reports
				' ValorRubrica = 0 and ValorRubricaHasValue = False.
				Dim result = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRubrica)
				Return If(result Is Nothing, CType(Nothing, Double), result.Value)
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorRubrica, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ValorRubricaHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRubrica) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRubrica)
				If Not value Then
					' Turning the flag on fills a NULL with 0 and leaves a stored amount such as
					' 12.5 untouched; turning it off writes NULL.
					SetColumnValue(Columns.ValorRubrica, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.ValorRubrica, 0)
				End If
			End Set
		End Property

		<XmlAttribute("ValorRecebido")> _
		Public Property ValorRecebido() As Double
			Get
				' NULL reads as 0, the same as ValorRubrica; use ValorRecebidoHasValue to tell the
				' two apart.
				Dim result = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRecebido)
				Return If(result Is Nothing, CType(Nothing, Double), result.Value)
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorRecebido, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ValorRecebidoHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRecebido) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRecebido)
				If Not value Then
					SetColumnValue(Columns.ValorRecebido, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.ValorRecebido, 0)
				End If
			End Set
		End Property

		<XmlAttribute("ValorPorReceber")> _
		Public Property ValorPorReceber() As Double
			Get
				' NULL reads as 0; ValorPorReceberHasValue separates a real zero from NULL.
				Dim result = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPorReceber)
				Return If(result Is Nothing, CType(Nothing, Double), result.Value)
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorPorReceber, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ValorPorReceberHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPorReceber) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorPorReceber)
				If Not value Then
					SetColumnValue(Columns.ValorPorReceber, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.ValorPorReceber, 0)
				End If
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
				' A NULL CreatedOn is reported as the fixed placeholder DateTime built here rather
				' than DateTime.MinValue; use CreatedOnHasValue to tell it from a stored date.
				Return If(result Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), result.Value)
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
				' Turning the flag on fills a NULL with the same placeholder date the getter
				' returns, so the two stay consistent; a timestamp already stored is kept.
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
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

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim result = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
				' Same placeholder substitution as CreatedOn; check ModifiedOnHasValue before
				' relying on the date.
				Return If(result Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), result.Value)
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim Current = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
				' False writes NULL, and True fills only a NULL with the placeholder date.
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Current Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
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

		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_FolhaCofreEntrada As Integer, ByVal varFK_RequisicaoFundosValor As Integer, ByVal varFK_Rubrica As Integer, ByVal varNomeRubrica As String, ByVal varDescricaoRubrica As String, ByVal varValorRubrica As Double, ByVal varValorRecebido As Double, ByVal varValorPorReceber As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' Starts from the parameterless constructor, so the object has defaults applied and is
			' marked new. The key is left unset because the database generates it.
			Dim item As New M_FolhaCofreEntradaReqFundos()

			' The numeric and date arguments go through non-nullable setters, so none of those
			' columns can be stored as NULL through this method. For example, passing 0 for
			' varFK_Rubrica stores 0, not NULL.
			item.FK_FolhaCofreEntrada = varFK_FolhaCofreEntrada

			item.FK_RequisicaoFundosValor = varFK_RequisicaoFundosValor

			item.FK_Rubrica = varFK_Rubrica

			item.NomeRubrica = varNomeRubrica

			item.DescricaoRubrica = varDescricaoRubrica

			item.ValorRubrica = varValorRubrica

			item.ValorRecebido = varValorRecebido

			item.ValorPorReceber = varValorPorReceber

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' Outside a web request HttpContext.Current is Nothing, so the user name comes from
			' the thread principal instead. Either name is passed to Save.
			If System.Web.HttpContext.Current IsNot Nothing Then

				item.Save(System.Web.HttpContext.Current.User.Identity.Name)

			Else

				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)

			End If

		End Sub

		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_FolhaCofreEntradaReqFundos As Integer, ByVal varFK_FolhaCofreEntrada As Integer, ByVal varFK_RequisicaoFundosValor As Integer, ByVal varFK_Rubrica As Integer, ByVal varNomeRubrica As String, ByVal varDescricaoRubrica As String, ByVal varValorRubrica As Double, ByVal varValorRecebido As Double, ByVal varValorPorReceber As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' Builds the record from the arguments without loading the stored row first, so every
			' column, CreatedOn and CreatedBy included, is overwritten with the values passed in,
			' and no column keeps its stored value.
			Dim item As New M_FolhaCofreEntradaReqFundos()

			item.PK_FolhaCofreEntradaReqFundos = varPK_FolhaCofreEntradaReqFundos

			item.FK_FolhaCofreEntrada = varFK_FolhaCofreEntrada

			item.FK_RequisicaoFundosValor = varFK_RequisicaoFundosValor

			item.FK_Rubrica = varFK_Rubrica

			item.NomeRubrica = varNomeRubrica

			item.DescricaoRubrica = varDescricaoRubrica

			item.ValorRubrica = varValorRubrica

			item.ValorRecebido = varValorRecebido

			item.ValorPorReceber = varValorPorReceber

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' Clears the flag set by the constructor's MarkNew, so Save treats this as the
			' existing row identified by varPK_FolhaCofreEntradaReqFundos instead of a new one.
			item.IsNew = False

			' The user name comes from the same source as in Insert.
			If System.Web.HttpContext.Current IsNot Nothing Then

				item.Save(System.Web.HttpContext.Current.User.Identity.Name)

			Else

				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)

			End If

		End Sub

#Region "Columns Struct"
		''' <summary>
		''' Positional lookup: index 0 is correct only while the key column remains the first column
		''' added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_FolhaCofreEntradaReqFundosColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FK_FolhaCofreEntradaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property FK_RequisicaoFundosValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property FK_RubricaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property NomeRubricaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property DescricaoRubricaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property ValorRubricaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property ValorRecebidoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property ValorPorReceberColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property

		''' <summary>
		''' Index 12 is the last of the thirteen columns, so adding a column ahead of ModifiedBy in
		''' GetTableSchema would shift this property onto a different column.
		''' </summary>
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property

		''' <summary>
		''' Column names held as shared strings. Every property getter and setter uses them as keys,
		''' and they can be passed to LoadByParam, so a wrong name here breaks each accessor that
		''' uses it.
		''' </summary>
		Public Structure Columns
			Public x As Integer
			Public Shared PK_FolhaCofreEntradaReqFundos As String = "PK_FolhaCofreEntradaReqFundos"
			Public Shared FK_FolhaCofreEntrada As String = "FK_FolhaCofreEntrada"
			Public Shared FK_RequisicaoFundosValor As String = "FK_RequisicaoFundosValor"
			Public Shared FK_Rubrica As String = "FK_Rubrica"
			Public Shared NomeRubrica As String = "NomeRubrica"
			Public Shared DescricaoRubrica As String = "DescricaoRubrica"
			Public Shared ValorRubrica As String = "ValorRubrica"
			Public Shared ValorRecebido As String = "ValorRecebido"
			Public Shared ValorPorReceber As String = "ValorPorReceber"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure

#End Region
	End Class
End Namespace
