' Maps a database table of disciplines, made of an auto-increment integer key, a description and
' six audit columns, onto a SubSonic ActiveRecord, plus an in-memory filter for a collection of
' another record type. The table schema is built once, stored in BaseSchema and registered with
' the "SubSonicProviderContabilidade" provider. Every constructor and the Schema property go
' through SetSQLProps, so the schema exists before any column is read or written. Properties read
' and write values by column name through GetColumnValue/SetColumnValue, using the names in
' Columns. The shared Insert and Update helpers build a record and save it under the current
' user's name. The collection's Filter prunes loaded items against its wheres entries.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab

	''' <summary>
	''' Esta classe representa as Disciplinas
	''' </summary>
	<Serializable()> _
	Public Class D_Disciplinas
		Inherits ActiveRecord(Of D_Disciplinas)

		''' <summary>
		''' New unsaved record: the schema is built first so SetDefaults has columns to fill, then
		''' MarkNew so a later Save inserts rather than updates.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub


		''' <summary>
		''' With False no defaults are applied at all; with True ForceDefaults is used instead of
		''' SetDefaults. Either way the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then ForceDefaults()
			MarkNew()
		End Sub


		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Fetches an existing row by its primary key value after the schema and defaults are in
		''' place.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Fetches a row by matching a single column name against a value instead of by key.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub


		''' <summary>
		''' Shared entry point used by every constructor and by Schema; GetTableSchema does the real
		''' work only once.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub


		''' <summary>
		''' Lazy accessor: the first read with BaseSchema still Nothing builds the schema, and later
		''' reads return the same table object.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If BaseSchema Is Nothing Then SetSQLProps()
				Return BaseSchema
			End Get
		End Property


		''' <summary>
		''' Columns are added in a fixed order, and the typed column properties below read
		''' Schema.Columns by position 0 to 7, so reordering these blocks silently changes what
		''' those properties return.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim tblSchema As New TableSchema.Table("D_Disciplinas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				tblSchema.Columns = New TableSchema.TableColumnCollection()
				tblSchema.SchemaName = "dbo"
				'columns
				Dim colvarPKDisciplinas As New TableSchema.TableColumn(tblSchema)
				' Auto-increment and non-nullable: the database assigns the key on insert, so new
				' records leave PK_Disciplinas unset.
				colvarPKDisciplinas.ColumnName = "PK_Disciplinas"
				colvarPKDisciplinas.DataType = DbType.Int32
				colvarPKDisciplinas.MaxLength = 0
				colvarPKDisciplinas.AutoIncrement = True
				colvarPKDisciplinas.IsNullable = False
				colvarPKDisciplinas.IsPrimaryKey = True
				colvarPKDisciplinas.IsForeignKey = False
				colvarPKDisciplinas.IsReadOnly = False
				tblSchema.Columns.Add(colvarPKDisciplinas)

				Dim colvarDescricao As New TableSchema.TableColumn(tblSchema)
				colvarDescricao.ColumnName = "Descricao"
				' AnsiString maps to a non-Unicode column; the 255 limit is the declared length.
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				tblSchema.Columns.Add(colvarDescricao)

				Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				tblSchema.Columns.Add(colvarCreatedOn)

				Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				tblSchema.Columns.Add(colvarCreatedBy)

				Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				tblSchema.Columns.Add(colvarModifiedOn)

				Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				tblSchema.Columns.Add(colvarModifiedBy)

				Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False
				tblSchema.Columns.Add(colvarDeletedOn)

				Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False
				tblSchema.Columns.Add(colvarDeletedBy)

				' Stored here so Schema returns it, then registered under the table name so
				' provider queries by that name find these column definitions.
				BaseSchema = tblSchema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Disciplinas", tblSchema)
			End If
		End Sub


		''' <summary>
		''' Query over this table built from the shared schema, so it triggers schema creation if
		''' needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function


#Region "Properties"

		<XmlAttribute("PK_Disciplinas")> _
		Public Property PK_Disciplinas() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_Disciplinas)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_Disciplinas, value)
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
		''' A null column reads as 1 Jan 1900, so a null and a stored 1900-01-01 look the same here;
		''' use CreatedOnHasValue to tell them apart.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim dtReturnValue As DateTime
				Dim nullableResult As Nullable(Of DateTime)
				nullableResult = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not nullableResult.HasValue Then
					dtReturnValue = New DateTime(1900, 1, 1)
				Else
					dtReturnValue = nullableResult.Value
				End If
				Return dtReturnValue
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		''' <summary>
		''' Setting False writes Nothing (null). Setting True on a null column writes 1900-01-01, so
		''' CreatedOn then returns that date and HasValue reads True. Setting True when a date is
		''' already stored leaves it unchanged.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim nullableValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If (Not value) Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf (value And (Not nullableValue.HasValue)) Then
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
		''' Same null-to-1900 mapping as CreatedOn.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim dtReturnValue As DateTime
				Dim nullableResult As Nullable(Of DateTime)
				nullableResult = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not nullableResult.HasValue Then
					dtReturnValue = New DateTime(1900, 1, 1)
				Else
					dtReturnValue = nullableResult.Value
				End If
				Return dtReturnValue
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		''' <summary>
		''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim nullableValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If (Not value) Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf (value And (Not nullableValue.HasValue)) Then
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

		''' <summary>
		''' Same null-to-1900 mapping as CreatedOn.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim dtReturnValue As DateTime
				Dim nullableResult As Nullable(Of DateTime)
				nullableResult = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not nullableResult.HasValue Then
					dtReturnValue = New DateTime(1900, 1, 1)
				Else
					dtReturnValue = nullableResult.Value
				End If
				Return dtReturnValue
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		''' <summary>
		''' Same rules as CreatedOnHasValue, applied to DeletedOn.
		''' </summary>
		<XmlIgnore()> _
		Public Property DeletedOnHasValue As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim nullableValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If (Not value) Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf (value And (Not nullableValue.HasValue)) Then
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
#End Region

		'no foreign key tables defined (0)



#Region "ObjectDataSource support"


		''' <summary>
		''' Builds a new record through the parameterless constructor, which applies defaults and
		''' marks it new, copies every argument, and saves. The DateTime parameters are
		''' non-nullable, so this path always stores a date in the three date columns. The user name
		''' comes from the web request's user when HttpContext exists, otherwise from the thread
		''' principal.
		''' </summary>
		Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			Dim item As New D_Disciplinas()

			item.Descricao = varDescricao
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy

			If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' The record is not loaded from the database. Every column, the key included, is
		''' overwritten with the arguments, so omitted values cannot be kept; callers must pass the
		''' current values for fields they do not mean to change.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_Disciplinas As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			Dim item As New D_Disciplinas()

			item.PK_Disciplinas = varPK_Disciplinas
			item.Descricao = varDescricao
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy

			' Without this the record built by New() would still be marked new and Save would
			' insert a second row instead of updating the row with varPK_Disciplinas.
			item.IsNew = False

			If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

#End Region

#Region "Typed Columns"

		''' <summary>
		''' Positions follow the add order in GetTableSchema: 0 PK_Disciplinas, 1 Descricao, 2
		''' CreatedOn, 3 CreatedBy, 4 ModifiedOn, 5 ModifiedBy, 6 DeletedOn, 7 DeletedBy.
		''' </summary>
		Public Shared ReadOnly Property PK_DisciplinasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

#End Region

#Region "Columns Struct"
		''' <summary>
		''' Column name constants used by every property accessor; each string must equal the
		''' ColumnName set in GetTableSchema for the lookup to succeed.
		''' </summary>
		Public Structure Columns
			Dim x As Integer
			Public Shared PK_Disciplinas As String = "PK_Disciplinas"
			Public Shared Descricao As String = "Descricao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
		End Structure
#End Region

	End Class

	''' <summary>
	''' Collection of D_DisciplinasTurmasEscola
	''' </summary>
	<Serializable()> _
	Public Class D_DisciplinasTurmasEscolaCollection
		Inherits ActiveList(Of D_DisciplinasTurmasEscola, D_DisciplinasTurmasEscolaCollection)

		Public Sub New()
		End Sub

#Region "Expression Filters"

		''' <summary>
		''' Mutates this collection in place and returns the same instance. Only Comparison.Equals
		''' can mark an item for removal, so conditions with any other comparison never remove
		''' anything. An item is dropped as soon as one Equals condition fails. For example, with a
		''' condition Descricao Equals "A", an item whose Descricao is "B" is removed.
		''' </summary>
		Public Function Filter() As D_DisciplinasTurmasEscolaCollection
			' Walks from the last index down so removing an item does not shift the positions of
			' items not yet visited.
			Dim i As Integer = Me.Count - 1
			Dim item As D_DisciplinasTurmasEscola
			While i >= 0
				item = Me(i)
				For Each w As Where In wheres
					Dim isDeletable As Boolean = False
					' The property is found by the condition's column name, so a condition only
					' works when that name matches a public property of the item.
					Dim p As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
					If p.CanRead Then
						Dim val As Object = p.GetValue(item, Nothing)
						Select Case w.Comparison
							Case Comparison.Equals
								' Object.Equals also compares types, so an Integer 5 against a
								' Long 5 counts as unequal and removes the item; two Nothing
								' values count as equal.
								isDeletable = (Not Object.Equals(val, w.ParameterValue))
						End Select
					End If
					If isDeletable Then
						[Remove](item)
						' The item is already gone, so its remaining conditions are skipped.
						Exit For
					End If
				Next
				i -= 1
			End While

			Return Me
		End Function


#End Region

	End Class

End Namespace
