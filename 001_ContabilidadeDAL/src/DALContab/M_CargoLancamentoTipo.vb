' Maps one row of the dbo.M_CargoLancamentoTipo table to an object through SubSonic's ActiveRecord
' base class. The row holds an identity key, three nullable integer links, and created, modified
' and deleted stamps. The table schema is built once by GetTableSchema, reached through the
' constructors or the lazy Schema property, and registered with the SubSonicProviderContabilidade
' provider so queries and saves can find it. Typed properties read and write column values by the
' names in the Columns structure. They turn database nulls into 0 or 1 January 1900, and each
' nullable integer or date has a HasValue companion. The shared Insert and Update helpers build a
' fresh instance from their arguments and save it under the current web or thread user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab

	''' <summary>
	''' This is an ActiveRecord class which wraps the M_CargoLancamentoTipo table.
	''' </summary>
	<Serializable()> _
	Partial Public Class M_CargoLancamentoTipo
		Inherits ActiveRecord(Of M_CargoLancamentoTipo)

		#Region ".ctors and Default Settings"

		''' <summary>
		''' Fresh unsaved record: the schema must exist before defaults are applied, and MarkNew
		''' makes a later Save insert a row rather than update one.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()

			' mark new
			MarkNew()
		End Sub

		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. Column defaults
		''' are forced only when useDatabaseDefaults is True.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If

			MarkNew()
		End Sub

		''' <summary>
		''' Shared step so the parameterless, key and column constructors apply the base class
		''' defaults the same way before any load fills the instance.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Loads an existing row by primary key: defaults are set first, then LoadByKey fills the
		''' instance from the matching row.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by an arbitrary column; columnName should be one of the names in the Columns
		''' structure, for example Columns.Fk_Cargo.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Called first by every constructor so the shared schema exists before any column value is
		''' read or written.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

		#End Region

		#Region "Schema and Query Accessor"
		''' <summary>
		''' Lazily builds the schema on first access, so shared helpers such as CreateQuery and the
		''' column accessors work before any instance is constructed.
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
			' The guard makes the schema build and provider registration run once; later calls
			' reuse what was stored.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_CargoLancamentoTipo", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Columns are added in a fixed order that the positional column accessors below
				' depend on, from index 0 for the key to index 9 for Fk_Pessoal.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPKCargoLancamentoTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPKCargoLancamentoTipo.ColumnName = "PK_CargoLancamentoTipo"
				colvarPKCargoLancamentoTipo.DataType = DbType.Int32
				colvarPKCargoLancamentoTipo.MaxLength = 0
				' Identity key: the database assigns its value on insert, which is why the Insert
				' helper takes no key argument.
				colvarPKCargoLancamentoTipo.AutoIncrement = True
				colvarPKCargoLancamentoTipo.IsNullable = False
				colvarPKCargoLancamentoTipo.IsPrimaryKey = True
				colvarPKCargoLancamentoTipo.IsForeignKey = False
				colvarPKCargoLancamentoTipo.IsReadOnly = False

				schemaTable.Columns.Add(colvarPKCargoLancamentoTipo)

				Dim colvarFkCargo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFkCargo.ColumnName = "Fk_Cargo"
				colvarFkCargo.DataType = DbType.Int32
				colvarFkCargo.MaxLength = 0
				colvarFkCargo.AutoIncrement = False
				colvarFkCargo.IsNullable = True
				colvarFkCargo.IsPrimaryKey = False
				colvarFkCargo.IsForeignKey = False
				colvarFkCargo.IsReadOnly = False

				schemaTable.Columns.Add(colvarFkCargo)

				Dim colvarFkLancamentoTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFkLancamentoTipo.ColumnName = "Fk_LancamentoTipo"
				colvarFkLancamentoTipo.DataType = DbType.Int32
				colvarFkLancamentoTipo.MaxLength = 0
				colvarFkLancamentoTipo.AutoIncrement = False
				colvarFkLancamentoTipo.IsNullable = True
				colvarFkLancamentoTipo.IsPrimaryKey = False
				colvarFkLancamentoTipo.IsForeignKey = False
				colvarFkLancamentoTipo.IsReadOnly = False

				schemaTable.Columns.Add(colvarFkLancamentoTipo)

				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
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
				' AnsiString with MaxLength 250 describes a non-Unicode text column; the three
				' user-name columns share this type and length.
				colvarCreatedBy.MaxLength = 250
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
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False

				schemaTable.Columns.Add(colvarModifiedBy)

				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False

				schemaTable.Columns.Add(colvarDeletedOn)

				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False

				schemaTable.Columns.Add(colvarDeletedBy)

				Dim colvarFkPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFkPessoal.ColumnName = "Fk_Pessoal"
				colvarFkPessoal.DataType = DbType.Int32
				colvarFkPessoal.MaxLength = 0
				colvarFkPessoal.AutoIncrement = False
				colvarFkPessoal.IsNullable = True
				colvarFkPessoal.IsPrimaryKey = False
				colvarFkPessoal.IsForeignKey = False
				colvarFkPessoal.IsReadOnly = False

				schemaTable.Columns.Add(colvarFkPessoal)

				' Schema returns BaseSchema, so it must be set here; registering with the provider
				' then makes the table findable by name.
				BaseSchema = schemaTable
				' Add this table in our main DB Class table collection
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_CargoLancamentoTipo", schemaTable)
			End If
		End Sub

		''' <summary>
		''' Starts a SubSonic query against this table, going through Schema so the schema is built
		''' first if needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

		#End Region

		#Region "Props"

		''' <summary>
		''' No null handling here, unlike the Fk_ properties, because the key column is declared
		''' non-nullable.
		''' </summary>
		<XmlAttribute("PK_CargoLancamentoTipo")> _
		Public Property PK_CargoLancamentoTipo() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_CargoLancamentoTipo)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_CargoLancamentoTipo, value)
			End Set
		End Property

		<XmlAttribute("Fk_Cargo")> _
		Public Property Fk_Cargo() As Integer
			Get
				' A null Fk_Cargo reads as 0, so a stored 0 and a null look the same;
				' Fk_CargoHasValue tells them apart.
				Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Cargo)
				If Not obj.HasValue Then
					Return 0
				Else
					Return obj.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Cargo, value)
			End Set
		End Property

		''' <summary>
		''' The getter reports whether Fk_Cargo is non-null. Setting False stores a database null;
		''' setting True stores 0 only when the column is null, so True on a column holding 5 leaves
		''' 5 in place.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_CargoHasValue() As [Boolean]
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Cargo).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Cargo)
				If Not value Then
					SetColumnValue(Columns.Fk_Cargo, Nothing)
				ElseIf value And Not obj.HasValue Then
					SetColumnValue(Columns.Fk_Cargo, 0)
				End If
			End Set
		End Property

		<XmlAttribute("Fk_LancamentoTipo")> _
		Public Property Fk_LancamentoTipo() As Integer
			Get
				' Same null-to-0 rule as Fk_Cargo.
				Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_LancamentoTipo)
				If Not obj.HasValue Then
					Return 0
				Else
					Return obj.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_LancamentoTipo, value)
			End Set
		End Property

		''' <summary>
		''' Same rules as Fk_CargoHasValue, applied to Fk_LancamentoTipo.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_LancamentoTipoHasValue() As [Boolean]
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_LancamentoTipo).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_LancamentoTipo)
				If Not value Then
					SetColumnValue(Columns.Fk_LancamentoTipo, Nothing)
				ElseIf value And Not obj.HasValue Then
					SetColumnValue(Columns.Fk_LancamentoTipo, 0)
				End If
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null date reads as 1 January 1900, so a stored 1900-01-01 and a null look
				' alike; CreatedOnHasValue distinguishes them.
				Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not obj.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return obj.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		''' <summary>
		''' Setting True on a null CreatedOn stores 1 January 1900, the same value the getter
		''' already reports for null. The reading does not change, but the column stops being null.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As [Boolean]
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not obj.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		''' <summary>
		''' Passed straight through with no default substituted, unlike the integer and date
		''' columns.
		''' </summary>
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
				' Same 1900-01-01 null default as CreatedOn.
				Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not obj.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return obj.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		''' <summary>
		''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As [Boolean]
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not obj.HasValue Then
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

		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				' Same 1900-01-01 null default as CreatedOn.
				Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not obj.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return obj.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property

		''' <summary>
		''' Same rules as CreatedOnHasValue, applied to DeletedOn.
		''' </summary>
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As [Boolean]
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim obj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And Not obj.HasValue Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property

		<XmlAttribute("Fk_Pessoal")> _
		Public Property Fk_Pessoal() As Integer
			Get
				' Same null-to-0 rule as Fk_Cargo.
				Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Pessoal)
				If Not obj.HasValue Then
					Return 0
				Else
					Return obj.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Pessoal, value)
			End Set
		End Property

		''' <summary>
		''' Same rules as Fk_CargoHasValue, applied to Fk_Pessoal.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_PessoalHasValue() As [Boolean]
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Pessoal).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim obj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Pessoal)
				If Not value Then
					SetColumnValue(Columns.Fk_Pessoal, Nothing)
				ElseIf value And Not obj.HasValue Then
					SetColumnValue(Columns.Fk_Pessoal, 0)
				End If
			End Set
		End Property

		#End Region

		#Region "Inline Insert"
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFk_Cargo As Integer, ByVal varFk_LancamentoTipo As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varFk_Pessoal As Integer)
			' The parameterless constructor marks the item new, so Save inserts a row and the
			' database assigns its key.
			Dim item As New M_CargoLancamentoTipo()

			' Every nullable column receives a concrete value, because the parameters are
			' non-nullable Integer and DateTime. For example, passing 0 for varFk_Pessoal stores
			' 0, not null.
			item.Fk_Cargo = varFk_Cargo

			item.Fk_LancamentoTipo = varFk_LancamentoTipo

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			item.DeletedOn = varDeletedOn

			item.DeletedBy = varDeletedBy

			item.Fk_Pessoal = varFk_Pessoal

			' Outside a web request HttpContext.Current is Nothing, so the current thread
			' principal's name is passed to Save instead.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		#End Region

		#Region "Inline Update"
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_CargoLancamentoTipo As Integer, ByVal varFk_Cargo As Integer, ByVal varFk_LancamentoTipo As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varFk_Pessoal As Integer)
			' A blank instance is filled rather than loaded, so every column, including CreatedOn
			' and CreatedBy, is overwritten with the arguments.
			Dim item As New M_CargoLancamentoTipo()

			item.PK_CargoLancamentoTipo = varPK_CargoLancamentoTipo

			item.Fk_Cargo = varFk_Cargo

			item.Fk_LancamentoTipo = varFk_LancamentoTipo

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			item.DeletedOn = varDeletedOn

			item.DeletedBy = varDeletedBy

			item.Fk_Pessoal = varFk_Pessoal

			' Clearing IsNew after the constructor's MarkNew makes Save update the row whose key
			' is varPK_CargoLancamentoTipo rather than insert a new one.
			item.IsNew = False

			' Same choice of user name as in Insert.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		#End Region

		#Region "Columns Struct"
		''' <summary>
		''' Columns are looked up by position, so these indexes must match the order of Columns.Add
		''' in GetTableSchema; reordering the adds would return the wrong column.
		''' </summary>
		Public Shared ReadOnly Property PK_CargoLancamentoTipoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_CargoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_LancamentoTipoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_PessoalColumn() As TableSchema.TableColumn
			Get
				' Index 9 is the last column added in GetTableSchema.
				Return Schema.Columns(9)
			End Get
		End Property

		#End Region

		#Region "Columns Struct"
		''' <summary>
		''' Names used by the property getters and setters and by LoadByParam callers; each must
		''' equal a ColumnName set in GetTableSchema.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' Visual Basic requires a structure to declare at least one non-shared member; this
			''' field is that member and is not read in this class.
			''' </summary>
			Public x As Integer
			Public Shared PK_CargoLancamentoTipo As String = "PK_CargoLancamentoTipo"
			Public Shared Fk_Cargo As String = "Fk_Cargo"
			Public Shared Fk_LancamentoTipo As String = "Fk_LancamentoTipo"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
			Public Shared Fk_Pessoal As String = "Fk_Pessoal"
		End Structure

		#End Region
	End Class
End Namespace
