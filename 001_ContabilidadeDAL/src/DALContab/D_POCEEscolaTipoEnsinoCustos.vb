' Maps one database table of cost entries, with nine columns, onto a SubSonic ActiveRecord. The
' column schema is built once, on first need, and registered with the
' "SubSonicProviderContabilidade" provider. Every typed property reads and writes through
' GetColumnValue/SetColumnValue, keyed by the names in the Columns structure. The shared Insert
' and Update methods fill a fresh record from their arguments and save it under the current user's
' name. The typed column accessors pick columns by position, so they depend on the order in which
' GetTableSchema adds columns.
Option Strict Off
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_POCEEscolaTipoEnsinoCustos table.
	''' </summary>
    <Serializable> _
	Public Class D_POCEEscolaTipoEnsinoCustos
		Inherits ActiveRecord(Of D_POCEEscolaTipoEnsinoCustos)
#Region ".ctors and Default Settings"
		''' <summary>
		''' Order matters: the schema must exist before SetDefaults and MarkNew use it, and MarkNew
		''' makes a later Save insert rather than update.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' With useDatabaseDefaults False no defaults are applied at all, because SetDefaults is
		''' not called on this path; with True, ForceDefaults is called instead.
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
		''' Loads the row whose primary key equals keyID; the schema is set up first because
		''' LoadByKey builds its query from it.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by any column name, for example Columns.TipoCusto with a matching value.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Shared, so every instance and the Schema property reach the same one-time schema set-up
		''' in GetTableSchema.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"
		''' <summary>
		''' Lazy access: reading Schema before any instance exists still builds the table
		''' definition, so shared queries and the typed column accessors work on their own.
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
			' The guard ensures the table is described and registered with the provider only once
			' per type.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_POCEEscolaTipoEnsinoCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The columns below must be added in this order, because the typed column
				' accessors further down index Schema.Columns by position, from 0 to 8.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				Dim colvarPKPOCEEscolaTipoEnsinoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Identity column: AutoIncrement is True, so Insert never sets it and the database
				' assigns it.
				colvarPKPOCEEscolaTipoEnsinoCusto.ColumnName = "PK_POCEEscolaTipoEnsinoCusto"
				colvarPKPOCEEscolaTipoEnsinoCusto.DataType = DbType.Int32
				colvarPKPOCEEscolaTipoEnsinoCusto.MaxLength = 0
				colvarPKPOCEEscolaTipoEnsinoCusto.AutoIncrement = True
				colvarPKPOCEEscolaTipoEnsinoCusto.IsNullable = False
				colvarPKPOCEEscolaTipoEnsinoCusto.IsPrimaryKey = True
				colvarPKPOCEEscolaTipoEnsinoCusto.IsForeignKey = False
				colvarPKPOCEEscolaTipoEnsinoCusto.IsReadOnly = False

				schemaTable.Columns.Add(colvarPKPOCEEscolaTipoEnsinoCusto)

				' The key column is nullable and is not flagged as a foreign key, so the schema
				' declares no relation to another table.
				Dim colvarFKPOCEEscolaTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKPOCEEscolaTipoEnsino.ColumnName = "FK_POCEEscolaTipoEnsino"
				colvarFKPOCEEscolaTipoEnsino.DataType = DbType.Int32
				colvarFKPOCEEscolaTipoEnsino.MaxLength = 0
				colvarFKPOCEEscolaTipoEnsino.AutoIncrement = False
				colvarFKPOCEEscolaTipoEnsino.IsNullable = True
				colvarFKPOCEEscolaTipoEnsino.IsPrimaryKey = False
				colvarFKPOCEEscolaTipoEnsino.IsForeignKey = False
				colvarFKPOCEEscolaTipoEnsino.IsReadOnly = False

				schemaTable.Columns.Add(colvarFKPOCEEscolaTipoEnsino)

				Dim colvarTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTipoCusto.ColumnName = "TipoCusto"
				' AnsiString columns are non-Unicode text; MaxLength limits this one to 50
				' characters.
				colvarTipoCusto.DataType = DbType.AnsiString
				colvarTipoCusto.MaxLength = 50
				colvarTipoCusto.AutoIncrement = False
				colvarTipoCusto.IsNullable = True
				colvarTipoCusto.IsPrimaryKey = False
				colvarTipoCusto.IsForeignKey = False
				colvarTipoCusto.IsReadOnly = False

				schemaTable.Columns.Add(colvarTipoCusto)

				Dim colvarNomeCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNomeCusto.ColumnName = "NomeCusto"
				colvarNomeCusto.DataType = DbType.AnsiString
				colvarNomeCusto.MaxLength = 100
				colvarNomeCusto.AutoIncrement = False
				colvarNomeCusto.IsNullable = True
				colvarNomeCusto.IsPrimaryKey = False
				colvarNomeCusto.IsForeignKey = False
				colvarNomeCusto.IsReadOnly = False

				schemaTable.Columns.Add(colvarNomeCusto)

				Dim colvarCodigoPOCCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCodigoPOCCusto.ColumnName = "CodigoPOCCusto"
				colvarCodigoPOCCusto.DataType = DbType.AnsiString
				colvarCodigoPOCCusto.MaxLength = 50
				colvarCodigoPOCCusto.AutoIncrement = False
				colvarCodigoPOCCusto.IsNullable = True
				colvarCodigoPOCCusto.IsPrimaryKey = False
				colvarCodigoPOCCusto.IsForeignKey = False
				colvarCodigoPOCCusto.IsReadOnly = False

				schemaTable.Columns.Add(colvarCodigoPOCCusto)

				' The four audit columns that follow are all nullable, which is why their date
				' properties need the HasValue companions.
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
				colvarCreatedBy.MaxLength = 100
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
				colvarModifiedBy.MaxLength = 100
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False

				schemaTable.Columns.Add(colvarModifiedBy)

				' BaseSchema is set before registering, so Schema returns this table from now on,
				' and the provider can resolve queries by the table name.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEEscolaTipoEnsinoCustos", schemaTable)
			End If
		End Sub

		''' <summary>
		''' Going through Schema ensures the table definition exists before the Query is built.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region

#Region "Props"
		<XmlAttribute("PK_POCEEscolaTipoEnsinoCusto")> _
		Public Property PK_POCEEscolaTipoEnsinoCusto() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_POCEEscolaTipoEnsinoCusto)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_POCEEscolaTipoEnsinoCusto, value)
			End Set
		End Property

		<XmlAttribute("FK_POCEEscolaTipoEnsino")> _
		Public Property FK_POCEEscolaTipoEnsino() As Integer
			Get
				' A NULL key is returned as 0, so callers cannot tell NULL from a stored 0 through
				' this getter; FK_POCEEscolaTipoEnsinoHasValue makes that distinction.
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEEscolaTipoEnsino)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_POCEEscolaTipoEnsino, value)
			End Set
		End Property

		''' <summary>
		''' Not written to XML. Reading it reports whether the column holds a value. Writing False
		''' stores NULL, and writing True only fills a NULL column with 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_POCEEscolaTipoEnsinoHasValue() As Boolean
			Get
					If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEEscolaTipoEnsino)).HasValue Then
						Return True
					Else
						Return False
					End If
			End Get
			Set(ByVal value As Boolean)
					Dim nullableColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEEscolaTipoEnsino)
					If Not value Then
						SetColumnValue(Columns.FK_POCEEscolaTipoEnsino, Nothing)
					Else
						' This keeps an existing value: a column holding 7 stays 7 when set to
						' True, while a NULL column becomes 0.
						If value And Not nullableColumn.HasValue Then
							SetColumnValue(Columns.FK_POCEEscolaTipoEnsino, 0)
						End If
					End If
			End Set
		End Property

		<XmlAttribute("TipoCusto")> _
		Public Property TipoCusto() As String
			Get
				Return GetColumnValue(Of String)(Columns.TipoCusto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.TipoCusto, value)
			End Set
		End Property

		<XmlAttribute("NomeCusto")> _
		Public Property NomeCusto() As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeCusto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NomeCusto, value)
			End Set
		End Property

		<XmlAttribute("CodigoPOCCusto")> _
		Public Property CodigoPOCCusto() As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoPOCCusto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CodigoPOCCusto, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A NULL date is reported as 1 January 1900 rather than DateTime.MinValue; check
				' CreatedOnHasValue to tell a real value from NULL.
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

		''' <summary>
		''' Follows the same pattern as FK_POCEEscolaTipoEnsinoHasValue: False stores NULL, and True
		''' fills a NULL date with 1 January 1900 while leaving an existing date unchanged.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
					If (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)).HasValue Then
						Return True
					Else
						Return False
					End If
			End Get
			Set(ByVal value As Boolean)
					Dim nullableColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
					If Not value Then
						SetColumnValue(Columns.CreatedOn, Nothing)
					Else
						If value And Not nullableColumn.HasValue Then
							SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
						End If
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

		''' <summary>
		''' Follows the same HasValue pattern for ModifiedOn, using the same 1 January 1900 fill
		''' value.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
					If (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)).HasValue Then
						Return True
					Else
						Return False
					End If
			End Get
			Set(ByVal value As Boolean)
					Dim nullableColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
					If Not value Then
						SetColumnValue(Columns.ModifiedOn, Nothing)
					Else
						If value And Not nullableColumn.HasValue Then
							SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
						End If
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

#Region "Shared Insert"
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_POCEEscolaTipoEnsino As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' The parameterless constructor marks the record as new, so Save performs an insert.
			' The primary key is left unset and is assigned by the database.
			Dim item As New D_POCEEscolaTipoEnsinoCustos()

			item.FK_POCEEscolaTipoEnsino = varFK_POCEEscolaTipoEnsino

			item.TipoCusto = varTipoCusto

			item.NomeCusto = varNomeCusto

			item.CodigoPOCCusto = varCodigoPOCCusto

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' Inside a web request the user name comes from HttpContext; otherwise it comes from
			' the thread's principal, so this also runs outside ASP.NET.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
#End Region

#Region "Shared Update"
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_POCEEscolaTipoEnsinoCusto As Integer, ByVal varFK_POCEEscolaTipoEnsino As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' Nothing is loaded from the database: every column is overwritten with the arguments,
			' so callers must pass every current value, or the omitted ones are replaced.
			Dim item As New D_POCEEscolaTipoEnsinoCustos()

			item.PK_POCEEscolaTipoEnsinoCusto = varPK_POCEEscolaTipoEnsinoCusto

			item.FK_POCEEscolaTipoEnsino = varFK_POCEEscolaTipoEnsino

			item.TipoCusto = varTipoCusto

			item.NomeCusto = varNomeCusto

			item.CodigoPOCCusto = varCodigoPOCCusto

			item.CreatedOn = varCreatedOn

			item.CreatedBy = varCreatedBy

			item.ModifiedOn = varModifiedOn

			item.ModifiedBy = varModifiedBy

			' The default constructor marked the record as new. Clearing that flag makes Save
			' update the row with this primary key instead of inserting a new one.
			item.IsNew = False

			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
#End Region

#Region "Typed Columns"
		''' <summary>
		''' Index 0 is valid only because the primary key is the first column added in
		''' GetTableSchema. The same applies to each accessor below and its own index.
		''' </summary>
		Public Shared ReadOnly Property PK_POCEEscolaTipoEnsinoCustoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FK_POCEEscolaTipoEnsinoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property NomeCustoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property CodigoPOCCustoColumn() As TableSchema.TableColumn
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
#End Region

#Region "Columns Struct"
		''' <summary>
		''' Holds the column names used by every property getter and setter and by LoadByParam
		''' callers, so a renamed database column needs changing only here and in GetTableSchema.
		''' </summary>
		Public Structure Columns
			Dim x As Integer
			Public Shared PK_POCEEscolaTipoEnsinoCusto As String = "PK_POCEEscolaTipoEnsinoCusto"
			Public Shared FK_POCEEscolaTipoEnsino As String = "FK_POCEEscolaTipoEnsino"
			Public Shared TipoCusto As String = "TipoCusto"
			Public Shared NomeCusto As String = "NomeCusto"
			Public Shared CodigoPOCCusto As String = "CodigoPOCCusto"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
#End Region
	End Class
End Namespace
