' Maps one table of the accounting provider to an ActiveRecord object: each instance holds one
' row, and its properties read and write column values by the names kept in the Columns structure.
' The table schema is built once, on first use, by GetTableSchema and registered with the
' provider, and every constructor ensures it exists before touching data. Nullable integer and
' date columns appear as plain values with a fallback, each paired with a HasValue property that
' reports or sets the null. Shared Insert and Update helpers fill a fresh instance from their
' arguments and save it under the current web or thread identity.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	'''<summary>
	''' ActiveRecord class which wraps the D_POCEOutrasAtivTipoEnsino table.
	''' </summary>
	<Serializable>
	Public Class D_POCEOutrasAtivTipoEnsino
		Inherits ActiveRecord(Of D_POCEOutrasAtivTipoEnsino)
		''' <summary>
		''' Builds an empty row: the schema is ensured first, class defaults are applied, and the
		''' row is marked new so a later Save inserts rather than updates.
		''' </summary>
		Public Sub New()

			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' When useDatabaseDefaults is False, neither ForceDefaults nor SetDefaults runs, so the
		''' row starts with no defaults at all; in both cases it is marked new.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)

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
		''' Defaults are applied before LoadByKey, so values read from the stored row replace them;
		''' keyID is matched against the primary key column.
		''' </summary>
		Public Sub New(keyID As Object)

			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Works like the key constructor, but loads the row whose columnName column equals
		''' columnValue.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)

			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Every constructor calls this first, so the schema exists before any column value is read
		''' or written.
		''' </summary>
		Protected Shared Sub SetSQLProps()

			GetTableSchema()
		End Sub

		''' <summary>
		''' Shadows the base Schema so callers of this class get the lazily built table; the first
		''' read made before any schema exists builds it.
		''' </summary>
		Public Shared Shadows ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property

		Private Shared Sub GetTableSchema()

			' This guard makes schema construction run only once; later constructors reuse the
			' schema already built.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEOutrasAtivTipoEnsino", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Columns are added in a fixed order, and the typed column properties below fetch
				' them by position: index 0 is the key and index 8 is ModifiedBy. Inserting or
				' reordering a column here shifts those lookups.
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns

				Dim colvarPKPoceOutraAtivTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' This is an auto-increment, non-null key, so the database assigns it on insert,
				' and Update relies on it to find the row.
				colvarPKPoceOutraAtivTipoEnsino.ColumnName = "PK_PoceOutraAtivTipoEnsino"
				colvarPKPoceOutraAtivTipoEnsino.DataType = DbType.Int32
				colvarPKPoceOutraAtivTipoEnsino.MaxLength = 0
				colvarPKPoceOutraAtivTipoEnsino.AutoIncrement = True
				colvarPKPoceOutraAtivTipoEnsino.IsNullable = False
				colvarPKPoceOutraAtivTipoEnsino.IsPrimaryKey = True
				colvarPKPoceOutraAtivTipoEnsino.IsForeignKey = False
				colvarPKPoceOutraAtivTipoEnsino.IsReadOnly = False
				schema.Columns.Add(colvarPKPoceOutraAtivTipoEnsino)

				Dim colvarFKPoceOutraAtiv As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' This is a nullable integer; its null state is read and written through
				' FK_PoceOutraAtivHasValue rather than through the integer property.
				colvarFKPoceOutraAtiv.ColumnName = "FK_PoceOutraAtiv"
				colvarFKPoceOutraAtiv.DataType = DbType.Int32
				colvarFKPoceOutraAtiv.MaxLength = 0
				colvarFKPoceOutraAtiv.AutoIncrement = False
				colvarFKPoceOutraAtiv.IsNullable = True
				colvarFKPoceOutraAtiv.IsPrimaryKey = False
				colvarFKPoceOutraAtiv.IsForeignKey = False
				colvarFKPoceOutraAtiv.IsReadOnly = False
				schema.Columns.Add(colvarFKPoceOutraAtiv)

				Dim colvarFKNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKNivelEnsino.ColumnName = "FK_NivelEnsino"
				colvarFKNivelEnsino.DataType = DbType.Int32
				colvarFKNivelEnsino.MaxLength = 0
				colvarFKNivelEnsino.AutoIncrement = False
				colvarFKNivelEnsino.IsNullable = True
				colvarFKNivelEnsino.IsPrimaryKey = False
				colvarFKNivelEnsino.IsForeignKey = False
				colvarFKNivelEnsino.IsReadOnly = False
				schema.Columns.Add(colvarFKNivelEnsino)

				Dim colvarCodigoPOCOutraAtivTipoEns As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' AnsiString columns carry their maximum length here: 50 for this code, and 100
				' for the name and audit user columns.
				colvarCodigoPOCOutraAtivTipoEns.ColumnName = "CodigoPOCOutraAtivTipoEns"
				colvarCodigoPOCOutraAtivTipoEns.DataType = DbType.AnsiString
				colvarCodigoPOCOutraAtivTipoEns.MaxLength = 50
				colvarCodigoPOCOutraAtivTipoEns.AutoIncrement = False
				colvarCodigoPOCOutraAtivTipoEns.IsNullable = True
				colvarCodigoPOCOutraAtivTipoEns.IsPrimaryKey = False
				colvarCodigoPOCOutraAtivTipoEns.IsForeignKey = False
				colvarCodigoPOCOutraAtivTipoEns.IsReadOnly = False
				schema.Columns.Add(colvarCodigoPOCOutraAtivTipoEns)

				Dim colvarNomeNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNomeNivelEnsino.ColumnName = "NomeNivelEnsino"
				colvarNomeNivelEnsino.DataType = DbType.AnsiString
				colvarNomeNivelEnsino.MaxLength = 100
				colvarNomeNivelEnsino.AutoIncrement = False
				colvarNomeNivelEnsino.IsNullable = True
				colvarNomeNivelEnsino.IsPrimaryKey = False
				colvarNomeNivelEnsino.IsForeignKey = False
				colvarNomeNivelEnsino.IsReadOnly = False
				schema.Columns.Add(colvarNomeNivelEnsino)

				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' The audit date columns are nullable; their properties substitute a fixed
				' fallback date when the stored value is null.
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

				' The Schema getter checks BaseSchema, so assigning it here stops later reads from
				' rebuilding. AddSchema registers the table with the provider under its name so
				' queries against that name can resolve it.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEOutrasAtivTipoEnsino", schema)
			End If
		End Sub

		''' <summary>
		''' Goes through Schema rather than BaseSchema, so a query can be built before any instance
		''' exists.
		''' </summary>
		Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#Region "Properties"

		<XmlAttribute("PK_PoceOutraAtivTipoEnsino")>
		Public Property PK_PoceOutraAtivTipoEnsino As Integer
			Get
				' The key column is non-nullable, so it is read straight as Integer with no
				' fallback.
				Return GetColumnValue(Of Integer)(Columns.PK_PoceOutraAtivTipoEnsino)
			End Get
			Set
				SetColumnValue(Columns.PK_PoceOutraAtivTipoEnsino, value)
			End Set
		End Property

		<XmlAttribute("FK_PoceOutraAtiv")>
		Public Property FK_PoceOutraAtiv As Integer
			Get
				' A null column reads as 0, so this value cannot tell a stored zero from a null;
				' FK_PoceOutraAtivHasValue makes that distinction.
				Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PoceOutraAtiv)

				Return If(val.HasValue, val.Value, 0)
			End Get
			Set
				SetColumnValue(Columns.FK_PoceOutraAtiv, value)
			End Set
		End Property

		''' <summary>
		''' Setting False writes null; setting True writes 0 only when the column is null and leaves
		''' an existing value alone. For example, with the column holding 7, setting True keeps 7;
		''' after setting False, setting True gives 0.
		''' </summary>
		<XmlIgnore>
		Public Property FK_PoceOutraAtivHasValue As Boolean
			Get
				Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PoceOutraAtiv)

				Return val.HasValue
			End Get
			Set
				Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PoceOutraAtiv)
				If value = False Then
					SetColumnValue(Columns.FK_PoceOutraAtiv, Nothing)
				ElseIf value And (Not val.HasValue) Then
					SetColumnValue(Columns.FK_PoceOutraAtiv, 0)
				End If
			End Set
		End Property

		<XmlAttribute("FK_NivelEnsino")>
		Public Property FK_NivelEnsino As Integer
			Get
				' Uses the same null-to-0 fallback as FK_PoceOutraAtiv; check
				' FK_NivelEnsinoHasValue to tell null from zero.
				Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_NivelEnsino)

				Return If(val.HasValue, val.Value, 0)
			End Get
			Set
				SetColumnValue(Columns.FK_NivelEnsino, value)
			End Set
		End Property

		''' <summary>
		''' Follows the same rules as FK_PoceOutraAtivHasValue: False clears the column to null, and
		''' True fills a null with 0 but keeps any existing value.
		''' </summary>
		<XmlIgnore>
		Public Property FK_NivelEnsinoHasValue As Boolean
			Get
				Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_NivelEnsino)

				Return val.HasValue
			End Get
			Set
				Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_NivelEnsino)
				If value = False Then
					SetColumnValue(Columns.FK_NivelEnsino, Nothing)
				ElseIf value And (Not val.HasValue) Then
					SetColumnValue(Columns.FK_NivelEnsino, 0)
				End If
			End Set
		End Property

		<XmlAttribute("CodigoPOCOutraAtivTipoEns")>
		Public Property CodigoPOCOutraAtivTipoEns As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoPOCOutraAtivTipoEns)
			End Get
			Set
				SetColumnValue(Columns.CodigoPOCOutraAtivTipoEns, value)
			End Set
		End Property

		<XmlAttribute("NomeNivelEnsino")>
		Public Property NomeNivelEnsino As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeNivelEnsino)
			End Get
			Set
				SetColumnValue(Columns.NomeNivelEnsino, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")>
		Public Property CreatedOn As DateTime
			Get
				Dim val As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)

				' A null date reads as the fixed fallback date, which is the same value
				' CreatedOnHasValue writes when set to True on a null column, so reading alone
				' cannot tell the two apart.
				Return If(val.HasValue, val.Value, New Date(1900, 1, 1))
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		''' <summary>
		''' False writes null; True writes the fallback date only when the column is null and keeps
		''' any existing date.
		''' </summary>
		<XmlIgnore>
		Public Property CreatedOnHasValue As Boolean
			Get
				Dim val As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)

				Return val.HasValue
			End Get
			Set
				Dim val As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
				If value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And (Not val.HasValue) Then
					SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")>
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property

		<XmlAttribute("ModifiedOn")>
		Public Property ModifiedOn As DateTime
			Get
				Dim val As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)

				' Uses the same fallback date as CreatedOn; use ModifiedOnHasValue to detect a
				' null.
				Return If(val.HasValue, val.Value, New Date(1900, 1, 1))
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		''' <summary>
		''' Follows the same rules as CreatedOnHasValue, applied to ModifiedOn.
		''' </summary>
		<XmlIgnore>
		Public Property ModifiedOnHasValue As Boolean
			Get
				Dim val As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)

				Return val.HasValue
			End Get
			Set
				Dim val As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
				If value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And (Not val.HasValue) Then
					SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedBy")>
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property

#End Region

#Region "Customised Methods"
		''' <summary>
		''' Creates and saves a new row in one call. Every argument goes through the non-nullable
		''' setters, so the integer and date columns are stored as given and never as null; a caller
		''' passing 0 stores 0, not an empty reference.
		''' </summary>
		Public Shared Sub Insert(varFK_PoceOutraAtiv As Integer, varFK_NivelEnsino As Integer, varCodigoPOCOutraAtivTipoEns As String, varNomeNivelEnsino As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
			Dim item As New D_POCEOutrasAtivTipoEnsino()

			item.FK_PoceOutraAtiv = varFK_PoceOutraAtiv

			item.FK_NivelEnsino = varFK_NivelEnsino

			item.CodigoPOCOutraAtivTipoEns = varCodigoPOCOutraAtivTipoEns

			item.NomeNivelEnsino = varNomeNivelEnsino

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' The save is attributed to the web request's user when a request is active, and
			' otherwise to the thread principal's name.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Overwrites an existing row without loading it first. The object is built from the
		''' arguments alone, so every column, including the creation audit fields, takes the passed
		''' values.
		''' </summary>
		Public Shared Sub Update(varPK_PoceOutraAtivTipoEnsino As Integer, varFK_PoceOutraAtiv As Integer, varFK_NivelEnsino As Integer, varCodigoPOCOutraAtivTipoEns As String, varNomeNivelEnsino As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
			Dim item As New D_POCEOutrasAtivTipoEnsino()

			item.PK_PoceOutraAtivTipoEnsino = varPK_PoceOutraAtivTipoEnsino

			item.FK_PoceOutraAtiv = varFK_PoceOutraAtiv

			item.FK_NivelEnsino = varFK_NivelEnsino

			item.CodigoPOCOutraAtivTipoEns = varCodigoPOCOutraAtivTipoEns

			item.NomeNivelEnsino = varNomeNivelEnsino

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' Clearing IsNew makes Save issue an update keyed on the primary key instead of an
			' insert; without it, Save would add a new row.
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
		''' Each typed column property indexes Schema.Columns by the position set in GetTableSchema,
		''' so these indexes must follow that order.
		''' </summary>
		Public Shared ReadOnly Property PK_PoceOutraAtivTipoEnsinoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FK_PoceOutraAtivColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property FK_NivelEnsinoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CodigoPOCOutraAtivTipoEnsColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property NomeNivelEnsinoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property

#End Region

#Region "Columns Struct"

		''' <summary>
		''' Holds the column names that the properties pass to GetColumnValue and SetColumnValue;
		''' each must equal the ColumnName string set in GetTableSchema.
		''' </summary>
		Public Structure Columns

			Public x As Integer

			Public Shared PK_PoceOutraAtivTipoEnsino As String = "PK_PoceOutraAtivTipoEnsino"
			Public Shared FK_PoceOutraAtiv As String = "FK_PoceOutraAtiv"
			Public Shared FK_NivelEnsino As String = "FK_NivelEnsino"
			Public Shared CodigoPOCOutraAtivTipoEns As String = "CodigoPOCOutraAtivTipoEns"
			Public Shared NomeNivelEnsino As String = "NomeNivelEnsino"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"

		End Structure

#End Region

	End Class
End Namespace
