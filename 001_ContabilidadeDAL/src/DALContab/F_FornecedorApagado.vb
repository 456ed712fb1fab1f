' Maps rows of the F_FornecedorApagado table onto a SubSonic ActiveRecord object. On first use it
' builds a column schema once per type and registers it with the "SubSonicProviderContabilidade"
' provider. Typed properties read and write column values through the base class's GetColumnValue
' and SetColumnValue. Nullable numeric, boolean and date columns return fixed sentinel values when
' null, and each has a paired HasValue property that can read or set the null state. Shared Insert
' and Update methods fill a fresh object from arguments and save it under the current user name.
' Every constructor runs SetSQLProps first, so the schema exists before any column value is
' touched.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Namespace DALContab
''' <summary>
''' Strongly-typed record class for the F_FornecedorApagado table.
''' </summary>
<Serializable()> _
Public Class F_FornecedorApagado
	Inherits ActiveRecord(Of F_FornecedorApagado)
	#Region ".ctors and Default Settings"
		
	''' <summary>
	''' Creates a blank record: builds the schema, applies the base class's default values, then
	''' marks the object new so a later Save inserts a row instead of updating one.
	''' </summary>
	Public Sub New()
		SetSQLProps()
		InitSetDefaults()
		MarkNew()
	End Sub
	
	''' <summary>
	''' When useDatabaseDefaults is False, no defaults are applied at all, because this overload
	''' skips InitSetDefaults. When it is True, ForceDefaults runs in place of SetDefaults. Either
	''' way the object is marked new.
	''' </summary>
	Public Sub New(ByVal useDatabaseDefaults As Boolean)
		SetSQLProps()
		If useDatabaseDefaults Then
			ForceDefaults()
		End If
		MarkNew()
	End Sub
	
	''' <summary>
	''' Thin wrapper so the constructors share a single call site for SetDefaults.
	''' </summary>
	Private Sub InitSetDefaults()
		SetDefaults()
	End Sub
	
	''' <summary>
	''' Loads an existing row by its primary key value. Defaults are set first and then replaced by
	''' whatever LoadByKey reads. MarkNew is not called here, so the object's new/old state is left
	''' to the load.
	''' </summary>
	Public Sub New(ByVal keyID As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByKey(keyID)
	End Sub
	
	''' <summary>
	''' Loads by an arbitrary column. The columnName should be one of the Columns names, since the
	''' schema knows columns only by those exact strings.
	''' </summary>
	Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByParam(columnName, columnValue)
	End Sub
	
	''' <summary>
	''' Shared and idempotent: it only delegates to GetTableSchema, which returns at once once the
	''' schema is initialized, so every constructor can call it without extra cost.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub
	
#End Region

    #Region ".Properties"
		''' <summary>
		''' Builds the schema lazily, so shared members such as CreateQuery and the *Column
		''' accessors work even before any instance has been constructed.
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
	''' Runs its body only while IsSchemaInitialized is False, so the table definition is built once
	''' per type. Columns are added in a fixed order, and the *Column accessors at the end of the
	''' class fetch them by position 0 to 20. Inserting, removing or reordering a column here would
	''' shift those indexes.
	''' </summary>
	Private Shared Sub GetTableSchema()
		If Not IsSchemaInitialized Then
			'Schema declaration
			Dim tblSchema As TableSchema.Table = New TableSchema.Table("F_FornecedorApagado",TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tblSchema.Columns = new TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
			' The primary key is auto-incremented and not nullable, which is why Insert never
			' assigns PK_FornecedorApagado and lets the database generate it.
			Dim colvarPKFornecedorApagado As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarPKFornecedorApagado.ColumnName = "PK_FornecedorApagado"
			colvarPKFornecedorApagado.DataType = DbType.Int32
			colvarPKFornecedorApagado.MaxLength = 0
			colvarPKFornecedorApagado.AutoIncrement = true
			colvarPKFornecedorApagado.IsNullable = false
			colvarPKFornecedorApagado.IsPrimaryKey = true
			colvarPKFornecedorApagado.IsForeignKey = false
			colvarPKFornecedorApagado.IsReadOnly = false
			tblSchema.Columns.Add(colvarPKFornecedorApagado)
			
			' Declared as a nullable Int32 and flagged IsForeignKey = false, so in this schema it
			' is an ordinary integer column despite its prefix. The same holds for FK_Escola and
			' FK_CodigoPostal.
			Dim colvarFKFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFKFornecedor.ColumnName = "FK_Fornecedor"
			colvarFKFornecedor.DataType = DbType.Int32
			colvarFKFornecedor.MaxLength = 0
			colvarFKFornecedor.AutoIncrement = false
			colvarFKFornecedor.IsNullable = true
			colvarFKFornecedor.IsPrimaryKey = false
			colvarFKFornecedor.IsForeignKey = false
			colvarFKFornecedor.IsReadOnly = false
			tblSchema.Columns.Add(colvarFKFornecedor)
			
			Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFKEscola.ColumnName = "FK_Escola"
			colvarFKEscola.DataType = DbType.Int32
			colvarFKEscola.MaxLength = 0
			colvarFKEscola.AutoIncrement = false
			colvarFKEscola.IsNullable = true
			colvarFKEscola.IsPrimaryKey = false
			colvarFKEscola.IsForeignKey = false
			colvarFKEscola.IsReadOnly = false
			tblSchema.Columns.Add(colvarFKEscola)
			
			' Nullable boolean: a row can hold True, False or NULL. The Activo property folds NULL
			' into False, and ActivoHasValue tells the two apart.
			Dim colvarActivo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarActivo.ColumnName = "Activo"
			colvarActivo.DataType = DbType.Boolean
			colvarActivo.MaxLength = 0
			colvarActivo.AutoIncrement = false
			colvarActivo.IsNullable = true
			colvarActivo.IsPrimaryKey = false
			colvarActivo.IsForeignKey = false
			colvarActivo.IsReadOnly = false
			tblSchema.Columns.Add(colvarActivo)
			
			' AnsiString columns are non-Unicode text. MaxLength is the column size the provider
			' is told about, here 50 characters.
			Dim colvarTipoFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarTipoFornecedor.ColumnName = "TipoFornecedor"
			colvarTipoFornecedor.DataType = DbType.AnsiString
			colvarTipoFornecedor.MaxLength = 50
			colvarTipoFornecedor.AutoIncrement = false
			colvarTipoFornecedor.IsNullable = true
			colvarTipoFornecedor.IsPrimaryKey = false
			colvarTipoFornecedor.IsForeignKey = false
			colvarTipoFornecedor.IsReadOnly = false
			tblSchema.Columns.Add(colvarTipoFornecedor)
			
			' Nome, Morada and Observacoes allow 255 characters, Email allows 100, and the
			' remaining text columns allow 50.
			Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarNome.ColumnName = "Nome"
			colvarNome.DataType = DbType.AnsiString
			colvarNome.MaxLength = 255
			colvarNome.AutoIncrement = false
			colvarNome.IsNullable = true
			colvarNome.IsPrimaryKey = false
			colvarNome.IsForeignKey = false
			colvarNome.IsReadOnly = false
			tblSchema.Columns.Add(colvarNome)
			
			Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarNIF.ColumnName = "NIF"
			colvarNIF.DataType = DbType.AnsiString
			colvarNIF.MaxLength = 50
			colvarNIF.AutoIncrement = false
			colvarNIF.IsNullable = true
			colvarNIF.IsPrimaryKey = false
			colvarNIF.IsForeignKey = false
			colvarNIF.IsReadOnly = false
			tblSchema.Columns.Add(colvarNIF)
			
			Dim colvarMorada As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarMorada.ColumnName = "Morada"
			colvarMorada.DataType = DbType.AnsiString
			colvarMorada.MaxLength = 255
			colvarMorada.AutoIncrement = false
			colvarMorada.IsNullable = true
			colvarMorada.IsPrimaryKey = false
			colvarMorada.IsForeignKey = false
			colvarMorada.IsReadOnly = false
			tblSchema.Columns.Add(colvarMorada)
			
			Dim colvarFKCodigoPostal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFKCodigoPostal.ColumnName = "FK_CodigoPostal"
			colvarFKCodigoPostal.DataType = DbType.Int32
			colvarFKCodigoPostal.MaxLength = 0
			colvarFKCodigoPostal.AutoIncrement = false
			colvarFKCodigoPostal.IsNullable = true
			colvarFKCodigoPostal.IsPrimaryKey = false
			colvarFKCodigoPostal.IsForeignKey = false
			colvarFKCodigoPostal.IsReadOnly = false
			tblSchema.Columns.Add(colvarFKCodigoPostal)
			
			Dim colvarNIB As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarNIB.ColumnName = "NIB"
			colvarNIB.DataType = DbType.AnsiString
			colvarNIB.MaxLength = 50
			colvarNIB.AutoIncrement = false
			colvarNIB.IsNullable = true
			colvarNIB.IsPrimaryKey = false
			colvarNIB.IsForeignKey = false
			colvarNIB.IsReadOnly = false
			tblSchema.Columns.Add(colvarNIB)
			
			Dim colvarTelefone As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarTelefone.ColumnName = "Telefone"
			colvarTelefone.DataType = DbType.AnsiString
			colvarTelefone.MaxLength = 50
			colvarTelefone.AutoIncrement = false
			colvarTelefone.IsNullable = true
			colvarTelefone.IsPrimaryKey = false
			colvarTelefone.IsForeignKey = false
			colvarTelefone.IsReadOnly = false
			tblSchema.Columns.Add(colvarTelefone)
			
			Dim colvarTelemovel As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarTelemovel.ColumnName = "Telemovel"
			colvarTelemovel.DataType = DbType.AnsiString
			colvarTelemovel.MaxLength = 50
			colvarTelemovel.AutoIncrement = false
			colvarTelemovel.IsNullable = true
			colvarTelemovel.IsPrimaryKey = false
			colvarTelemovel.IsForeignKey = false
			colvarTelemovel.IsReadOnly = false
			tblSchema.Columns.Add(colvarTelemovel)
			
			Dim colvarFax As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFax.ColumnName = "Fax"
			colvarFax.DataType = DbType.AnsiString
			colvarFax.MaxLength = 50
			colvarFax.AutoIncrement = false
			colvarFax.IsNullable = true
			colvarFax.IsPrimaryKey = false
			colvarFax.IsForeignKey = false
			colvarFax.IsReadOnly = false
			tblSchema.Columns.Add(colvarFax)
			
			Dim colvarEmail As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarEmail.ColumnName = "Email"
			colvarEmail.DataType = DbType.AnsiString
			colvarEmail.MaxLength = 100
			colvarEmail.AutoIncrement = false
			colvarEmail.IsNullable = true
			colvarEmail.IsPrimaryKey = false
			colvarEmail.IsForeignKey = false
			colvarEmail.IsReadOnly = false
			tblSchema.Columns.Add(colvarEmail)
			
			' Both validity dates are nullable DateTime columns. Their properties substitute a
			' sentinel date for NULL instead of returning Nothing.
			Dim colvarValidadeSS As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarValidadeSS.ColumnName = "ValidadeSS"
			colvarValidadeSS.DataType = DbType.DateTime
			colvarValidadeSS.MaxLength = 0
			colvarValidadeSS.AutoIncrement = false
			colvarValidadeSS.IsNullable = true
			colvarValidadeSS.IsPrimaryKey = false
			colvarValidadeSS.IsForeignKey = false
			colvarValidadeSS.IsReadOnly = false
			tblSchema.Columns.Add(colvarValidadeSS)
			
			Dim colvarValidadeFinancas As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarValidadeFinancas.ColumnName = "ValidadeFinancas"
			colvarValidadeFinancas.DataType = DbType.DateTime
			colvarValidadeFinancas.MaxLength = 0
			colvarValidadeFinancas.AutoIncrement = false
			colvarValidadeFinancas.IsNullable = true
			colvarValidadeFinancas.IsPrimaryKey = false
			colvarValidadeFinancas.IsForeignKey = false
			colvarValidadeFinancas.IsReadOnly = false
			tblSchema.Columns.Add(colvarValidadeFinancas)
			
			Dim colvarObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarObservacoes.ColumnName = "Observacoes"
			colvarObservacoes.DataType = DbType.AnsiString
			colvarObservacoes.MaxLength = 255
			colvarObservacoes.AutoIncrement = false
			colvarObservacoes.IsNullable = true
			colvarObservacoes.IsPrimaryKey = false
			colvarObservacoes.IsForeignKey = false
			colvarObservacoes.IsReadOnly = false
			tblSchema.Columns.Add(colvarObservacoes)
			
			' The audit columns are plain nullable columns with no special flags in the schema, so
			' the shared Insert and Update below assign them from arguments like any other field.
			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedOn.ColumnName = "CreatedOn"
			colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = false
			colvarCreatedOn.IsNullable = true
			colvarCreatedOn.IsPrimaryKey = false
			colvarCreatedOn.IsForeignKey = false
			colvarCreatedOn.IsReadOnly = false
			tblSchema.Columns.Add(colvarCreatedOn)
			
			Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedBy.ColumnName = "CreatedBy"
			colvarCreatedBy.DataType = DbType.AnsiString
			colvarCreatedBy.MaxLength = 50
			colvarCreatedBy.AutoIncrement = false
			colvarCreatedBy.IsNullable = true
			colvarCreatedBy.IsPrimaryKey = false
			colvarCreatedBy.IsForeignKey = false
			colvarCreatedBy.IsReadOnly = false
			tblSchema.Columns.Add(colvarCreatedBy)
			
			Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedOn.ColumnName = "ModifiedOn"
			colvarModifiedOn.DataType = DbType.DateTime
			colvarModifiedOn.MaxLength = 0
			colvarModifiedOn.AutoIncrement = false
			colvarModifiedOn.IsNullable = true
			colvarModifiedOn.IsPrimaryKey = false
			colvarModifiedOn.IsForeignKey = false
			colvarModifiedOn.IsReadOnly = false
			tblSchema.Columns.Add(colvarModifiedOn)
			
			Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedBy.ColumnName = "ModifiedBy"
			colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 50
			colvarModifiedBy.AutoIncrement = false
			colvarModifiedBy.IsNullable = true
			colvarModifiedBy.IsPrimaryKey = false
			colvarModifiedBy.IsForeignKey = false
			colvarModifiedBy.IsReadOnly = false
			tblSchema.Columns.Add(colvarModifiedBy)
			
			' BaseSchema is set before the provider registration, so anything the registration
			' triggers already sees a built schema. Registering under the table name lets
			' provider-level queries resolve "F_FornecedorApagado" later.
			BaseSchema = tblSchema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("F_FornecedorApagado",tblSchema)
		End If
	End Sub
	
#End Region

#Region "Querys"
	''' <summary>
	''' Accessing Schema here builds it on demand, so a query can be created without any instance
	''' existing.
	''' </summary>
	Public Shared Function CreateQuery() As Query
	  Return New Subsonic.Query(Schema)
	End Function
#End Region

#Region "Columns Struct"
	''' <summary>
	''' Holds the column names as shared strings, so callers can pass them to LoadByParam, queries
	''' and GetColumnValue without typing literals. Each value must equal a ColumnName set in
	''' GetTableSchema exactly.
	''' </summary>
	Public Structure Columns
		
		 Public x As Integer
		 Public Shared PK_FornecedorApagado As String = "PK_FornecedorApagado"
		 Public Shared FK_Fornecedor As String = "FK_Fornecedor"
		 Public Shared FK_Escola As String = "FK_Escola"
		 Public Shared Activo As String = "Activo"
		 Public Shared TipoFornecedor As String = "TipoFornecedor"
		 Public Shared Nome As String = "Nome"
		 Public Shared NIF As String = "NIF"
		 Public Shared Morada As String = "Morada"
		 Public Shared FK_CodigoPostal As String = "FK_CodigoPostal"
		 Public Shared NIB As String = "NIB"
		 Public Shared Telefone As String = "Telefone"
		 Public Shared Telemovel As String = "Telemovel"
		 Public Shared Fax As String = "Fax"
		 Public Shared Email As String = "Email"
		 Public Shared ValidadeSS As String = "ValidadeSS"
		 Public Shared ValidadeFinancas As String = "ValidadeFinancas"
		 Public Shared Observacoes As String = "Observacoes"
		 Public Shared CreatedOn As String = "CreatedOn"
		 Public Shared CreatedBy As String = "CreatedBy"
		 Public Shared ModifiedOn As String = "ModifiedOn"
		 Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure
	
#End Region
#Region "Properties"
		''' <summary>
		''' The primary key is read as a non-nullable Integer, since the schema forbids NULL for it.
		''' </summary>
		<XmlAttribute("PK_FornecedorApagado")> _
		Public Property PK_FornecedorApagado As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FornecedorApagado)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_FornecedorApagado, value)
			End Set
		End Property
		
		  
		''' <summary>
		''' A NULL FK_Fornecedor reads back as 0, so 0 alone cannot tell "no value" from a stored 0;
		''' use FK_FornecedorHasValue for that. The setter always stores a real integer, so it
		''' cannot set NULL.
		''' </summary>
		<XmlAttribute("FK_Fornecedor")> _
		Public Property FK_Fornecedor As Integer
			Get
				Dim varValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Fornecedor)
				If Not varValue.HasValue Then Return 0
				Return CInt(varValue)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Fornecedor, value)
			End Set
		End Property
		''' <summary>
		''' Reading returns whether the column is non-null. Setting False stores Nothing, which is
		''' NULL. Setting True fills in 0 only when the column is currently null. For example, with
		''' a stored value of 7, setting True leaves 7, while with NULL it stores 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_FornecedorHasValue As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.FK_Fornecedor).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim varvalue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Fornecedor)
				If Not value Then
					SetColumnValue(Columns.FK_Fornecedor, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.FK_Fornecedor, CInt(0))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same null-to-0 handling as FK_Fornecedor; the paired FK_EscolaHasValue is the only way
		''' to write or detect NULL.
		''' </summary>
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola As Integer
			Get
				Dim varValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not varValue.HasValue Then Return 0
				Return CInt(varValue)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_EscolaHasValue As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue
			End Get
			Set(ByVal value As Boolean)
				' Reads the current value first so that setting True on an already-filled column
				' does not overwrite it.
				Dim varvalue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not value Then
					SetColumnValue(Columns.FK_Escola, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.FK_Escola, CInt(0))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' NULL reads as False, so a False result may mean either a stored False or no value at
		''' all.
		''' </summary>
		<XmlAttribute("Activo")> _
		Public Property Activo As Boolean
			Get
				Dim varValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Activo)
				If Not varValue.HasValue Then Return False
				Return CBool(varValue)
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.Activo, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ActivoHasValue As Boolean
			Get
				Return GetColumnValue(Of Boolean?)(Columns.Activo).HasValue
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a NULL Activo stores False, not True. The flag only marks the
				' column as present, and Activo must be set separately to make it True.
				Dim varvalue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Activo)
				If Not value Then
					SetColumnValue(Columns.Activo, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.Activo, CBool(False))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' String properties pass values through unchanged, so a NULL column reads as Nothing and
		''' assigning Nothing writes NULL. No length check is made here against the schema's
		''' MaxLength.
		''' </summary>
		<XmlAttribute("TipoFornecedor")> _
		Public Property TipoFornecedor As String
			Get
				Return GetColumnValue(Of String)(Columns.TipoFornecedor)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.TipoFornecedor, value)
			End Set
		End Property
		  
		<XmlAttribute("Nome")> _
		Public Property Nome As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property
		  
		<XmlAttribute("NIF")> _
		Public Property NIF As String
			Get
				Return GetColumnValue(Of String)(Columns.NIF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIF, value)
			End Set
		End Property
		  
		<XmlAttribute("Morada")> _
		Public Property Morada As String
			Get
				Return GetColumnValue(Of String)(Columns.Morada)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Morada, value)
			End Set
		End Property
		  
		''' <summary>
		''' Same pattern as the other integer columns: NULL reads as 0 and only
		''' FK_CodigoPostalHasValue can store NULL.
		''' </summary>
		<XmlAttribute("FK_CodigoPostal")> _
		Public Property FK_CodigoPostal As Integer
			Get
				Dim varValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CodigoPostal)
				If Not varValue.HasValue Then Return 0
				Return CInt(varValue)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_CodigoPostal, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_CodigoPostalHasValue As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.FK_CodigoPostal).HasValue
			End Get
			Set(ByVal value As Boolean)
				' True on a NULL postal code key stores 0. False clears the column whatever it
				' held.
				Dim varvalue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CodigoPostal)
				If Not value Then
					SetColumnValue(Columns.FK_CodigoPostal, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.FK_CodigoPostal, CInt(0))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Pass-through string with no conversion or trimming. Telefone, Telemovel, Fax and Email
		''' below behave the same way.
		''' </summary>
		<XmlAttribute("NIB")> _
		Public Property NIB As String
			Get
				Return GetColumnValue(Of String)(Columns.NIB)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIB, value)
			End Set
		End Property
		  
		<XmlAttribute("Telefone")> _
		Public Property Telefone As String
			Get
				Return GetColumnValue(Of String)(Columns.Telefone)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Telefone, value)
			End Set
		End Property
		  
		<XmlAttribute("Telemovel")> _
		Public Property Telemovel As String
			Get
				Return GetColumnValue(Of String)(Columns.Telemovel)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Telemovel, value)
			End Set
		End Property
		  
		<XmlAttribute("Fax")> _
		Public Property Fax As String
			Get
				Return GetColumnValue(Of String)(Columns.Fax)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Fax, value)
			End Set
		End Property
		  
		<XmlAttribute("Email")> _
		Public Property Email As String
			Get
				Return GetColumnValue(Of String)(Columns.Email)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Email, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL ValidadeSS reads back as the fixed sentinel date built here instead of Nothing,
		''' so callers comparing dates should check ValidadeSSHasValue first.
		''' </summary>
		<XmlAttribute("ValidadeSS")> _
		Public Property ValidadeSS As Date
			Get
				Dim varValue As Date? = GetColumnValue(Of Date?)(Columns.ValidadeSS)
				If Not varValue.HasValue Then Return New DateTime(1900, 1, 1)
				Return CDate(varValue)
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ValidadeSS, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ValidadeSSHasValue As Boolean
			Get
				Return GetColumnValue(Of Date?)(Columns.ValidadeSS).HasValue
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a NULL column stores the same sentinel date the getter returns
				' for NULL, so afterwards the getter returns the same value but HasValue reads
				' True.
				Dim varvalue As Date? = GetColumnValue(Of Date?)(Columns.ValidadeSS)
				If Not value Then
					SetColumnValue(Columns.ValidadeSS, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.ValidadeSS, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same sentinel handling as ValidadeSS; check ValidadeFinancasHasValue to tell a real date
		''' from a missing one.
		''' </summary>
		<XmlAttribute("ValidadeFinancas")> _
		Public Property ValidadeFinancas As Date
			Get
				Dim varValue As Date? = GetColumnValue(Of Date?)(Columns.ValidadeFinancas)
				If Not varValue.HasValue Then Return New DateTime(1900, 1, 1)
				Return CDate(varValue)
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ValidadeFinancas, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ValidadeFinancasHasValue As Boolean
			Get
				Return GetColumnValue(Of Date?)(Columns.ValidadeFinancas).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears the date to NULL. True stores the sentinel only when no date is
				' present and otherwise leaves the existing date in place.
				Dim varvalue As Date? = GetColumnValue(Of Date?)(Columns.ValidadeFinancas)
				If Not value Then
					SetColumnValue(Columns.ValidadeFinancas, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.ValidadeFinancas, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Pass-through string, NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("Observacoes")> _
		Public Property Observacoes As String
			Get
				Return GetColumnValue(Of String)(Columns.Observacoes)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Observacoes, value)
			End Set
		End Property
		  
		''' <summary>
		''' CreatedOn follows the same nullable-date pattern. Nothing in this class fills it
		''' automatically; it holds whatever the caller assigns.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As Date
			Get
				Dim varValue As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
				If Not varValue.HasValue Then Return New DateTime(1900, 1, 1)
				Return CDate(varValue)
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Return GetColumnValue(Of Date?)(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' Setting True on an empty CreatedOn writes the sentinel date, which is then saved
				' as a real value.
				Dim varvalue As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Pass-through string. Insert and Update assign it from their arguments.
		''' </summary>
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		''' <summary>
		''' Same nullable-date pattern as CreatedOn; a NULL column reads as the sentinel date.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As Date
			Get
				Dim varValue As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
				If Not varValue.HasValue Then Return New DateTime(1900, 1, 1)
				Return CDate(varValue)
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				Return GetColumnValue(Of Date?)(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears ModifiedOn to NULL, and True fills in the sentinel only when it is
				' empty.
				Dim varvalue As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not varvalue.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Pass-through string, assigned explicitly by Insert and Update like CreatedBy.
		''' </summary>
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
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
	Public Overloads Shared Sub Insert(ByVal varFK_Fornecedor As Integer,varFK_Escola As Integer,varActivo As Boolean,varTipoFornecedor As String,varNome As String,varNIF As String,varMorada As String,varFK_CodigoPostal As Integer,varNIB As String,varTelefone As String,varTelemovel As String,varFax As String,varEmail As String,varValidadeSS As Date,varValidadeFinancas As Date,varObservacoes As String,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String)
		' The parameterless constructor marks the object new, so Save performs an insert. The
		' primary key is left unset for the database to generate. Because the integer, boolean and
		' date setters take non-nullable values, this method always writes concrete values to
		' those columns and can never store NULL there. Only the string columns can end up NULL,
		' when Nothing is passed.
		Dim item As New F_FornecedorApagado()
		
		item.FK_Fornecedor = varFK_Fornecedor
		
		item.FK_Escola = varFK_Escola
		
		item.Activo = varActivo
		
		item.TipoFornecedor = varTipoFornecedor
		
		item.Nome = varNome
		
		item.NIF = varNIF
		
		item.Morada = varMorada
		
		item.FK_CodigoPostal = varFK_CodigoPostal
		
		item.NIB = varNIB
		
		item.Telefone = varTelefone
		
		item.Telemovel = varTelemovel
		
		item.Fax = varFax
		
		item.Email = varEmail
		
		item.ValidadeSS = varValidadeSS
		
		item.ValidadeFinancas = varValidadeFinancas
		
		item.Observacoes = varObservacoes
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
	
		' In a web request the name comes from the HTTP context's user; outside one, such as a
		' service or test, it comes from the current thread's principal. The name is handed to
		' Save.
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
	Public Overloads Shared Sub Update(ByVal varPK_FornecedorApagado As Integer,varFK_Fornecedor As Integer,varFK_Escola As Integer,varActivo As Boolean,varTipoFornecedor As String,varNome As String,varNIF As String,varMorada As String,varFK_CodigoPostal As Integer,varNIB As String,varTelefone As String,varTelemovel As String,varFax As String,varEmail As String,varValidadeSS As Date,varValidadeFinancas As Date,varObservacoes As String,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String)
		' Builds a fresh object instead of loading the existing row, so every column is
		' overwritten with the arguments, CreatedOn and CreatedBy included. Passing 0 for a key
		' column stores 0, not NULL.
		Dim item As New F_FornecedorApagado()
		
		 ' The key assigned here selects which row the update targets.
		 item.PK_FornecedorApagado = varPK_FornecedorApagado
		
		item.FK_Fornecedor = varFK_Fornecedor
		
		item.FK_Escola = varFK_Escola
		
		item.Activo = varActivo
		
		item.TipoFornecedor = varTipoFornecedor
		
		item.Nome = varNome
		
		item.NIF = varNIF
		
		item.Morada = varMorada
		
		item.FK_CodigoPostal = varFK_CodigoPostal
		
		item.NIB = varNIB
		
		item.Telefone = varTelefone
		
		item.Telemovel = varTelemovel
		
		item.Fax = varFax
		
		item.Email = varEmail
		
		item.ValidadeSS = varValidadeSS
		
		item.ValidadeFinancas = varValidadeFinancas
		
		item.Observacoes = varObservacoes
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		' Without this line the object would still be marked new from the constructor and Save
		' would insert a duplicate row instead of updating the one identified by
		' varPK_FornecedorApagado.
		item.IsNew = False
		If HttpContext.Current IsNot Nothing Then
			item.Save(HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub
	
#End Region
	
	
#Region "Columns"
	
		''' <summary>
		''' Each *Column accessor returns a schema column by position, not by name. It relies on the
		''' add order in GetTableSchema; for example, index 2 is FK_Escola because it was the third
		''' column added.
		''' </summary>
		public shared ReadOnly Property PK_FornecedorApagadoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		 
		public shared ReadOnly Property FK_FornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		 
		public shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		 
		public shared ReadOnly Property ActivoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		 
		public shared ReadOnly Property TipoFornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		 
		public shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		 
		public shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		 
		public shared ReadOnly Property MoradaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		 
		''' <summary>
		''' Index 8 matches FK_CodigoPostal only while the eight columns before it in GetTableSchema
		''' stay in their current order.
		''' </summary>
		public shared ReadOnly Property FK_CodigoPostalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		 
		public shared ReadOnly Property NIBColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		 
		public shared ReadOnly Property TelefoneColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		 
		public shared ReadOnly Property TelemovelColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		 
		public shared ReadOnly Property FaxColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		 
		public shared ReadOnly Property EmailColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		 
		''' <summary>
		''' ValidadeSS is the fifteenth column added, hence index 14.
		''' </summary>
		public shared ReadOnly Property ValidadeSSColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		 
		public shared ReadOnly Property ValidadeFinancasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		 
		public shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		 
		public shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		 
		public shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		 
		public shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		 
		''' <summary>
		''' Index 20 is the last of the 21 columns added in GetTableSchema. A column added at the
		''' end would take index 21.
		''' </summary>
		public shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
#End Region
	
End Class
End Namespace
