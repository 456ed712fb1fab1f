' Maps rows of the D_EncerramentoCompromisso table to a SubSonic ActiveRecord. Every constructor
' first calls SetSQLProps, which builds a shared schema of thirteen columns once and registers it
' with the "SubSonicProviderContabilidade" provider, so the schema exists before defaults are
' applied or a row is loaded. Typed properties read and write values by column name through the
' Columns structure. Nullable columns pair a value property with a HasValue property, because the
' value property returns a plain 0, False or 1900-01-01 when the column is null. The shared Insert
' and Update helpers fill a fresh instance from their arguments and save it under the name of the
' current web user, or of the thread principal outside a web request.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_EncerramentoCompromisso table.
''' </summary>
<Serializable()> _
Public Class D_EncerramentoCompromisso
    Inherits ActiveRecord(Of D_EncerramentoCompromisso)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Builds an empty record: SetDefaults applies the schema defaults, then MarkNew flags it so
    ''' that a later Save takes the insert path.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it applies
    ''' the database defaults through ForceDefaults; with False no defaults are applied at all.
    ''' Either way the record is marked new.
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
    ''' Loads the row whose primary key equals keyID. The record is not marked new, so a Save after
    ''' a successful load updates that row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column. The columnName should be one of the names in the Columns
    ''' structure, since those are the names registered in the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

    ''' <summary>
    ''' Only delegates to GetTableSchema, which does nothing once the schema is initialized, so
    ''' calling it from every constructor and from Schema costs little after the first time.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
	''' <summary>
	''' Lazily builds the schema on first access, so shared members such as CreateQuery and the
	''' ...Column properties work before any instance has been constructed.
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
	''' Runs its body only while IsSchemaInitialized is false. It describes each column by name,
	''' DbType, length and flags, then publishes the table through BaseSchema.
	''' </summary>
	Private Shared Sub GetTableSchema()
		If Not IsSchemaInitialized Then
			'Schema declaration
			Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_EncerramentoCompromisso", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
			'columns

			Dim colvarPKEncerramentoCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarPKEncerramentoCompromisso.ColumnName = "PK_EncerramentoCompromisso"
			colvarPKEncerramentoCompromisso.DataType = DbType.Int32
			colvarPKEncerramentoCompromisso.MaxLength = 0
			colvarPKEncerramentoCompromisso.AutoIncrement = True
			colvarPKEncerramentoCompromisso.IsNullable = False
			colvarPKEncerramentoCompromisso.IsPrimaryKey = True
			colvarPKEncerramentoCompromisso.IsForeignKey = False
			colvarPKEncerramentoCompromisso.IsReadOnly = False
			schemaTable.Columns.Add(colvarPKEncerramentoCompromisso)
				
			' Although named like a key, FK_Encargo is flagged IsForeignKey = False, as are the
			' other FK_ columns, so the schema itself declares no relation to another table.
			Dim colvarFKEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarFKEncargo.ColumnName = "FK_Encargo"
			colvarFKEncargo.DataType = DbType.Int32
			colvarFKEncargo.MaxLength = 0
			colvarFKEncargo.AutoIncrement = False
			colvarFKEncargo.IsNullable = True
			colvarFKEncargo.IsPrimaryKey = False
			colvarFKEncargo.IsForeignKey = False
			colvarFKEncargo.IsReadOnly = False
			schemaTable.Columns.Add(colvarFKEncargo)
				
			Dim colvarFKEncargoAbertura As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarFKEncargoAbertura.ColumnName = "FK_EncargoAbertura"
			colvarFKEncargoAbertura.DataType = DbType.Int32
			colvarFKEncargoAbertura.MaxLength = 0
			colvarFKEncargoAbertura.AutoIncrement = False
			colvarFKEncargoAbertura.IsNullable = True
			colvarFKEncargoAbertura.IsPrimaryKey = False
			colvarFKEncargoAbertura.IsForeignKey = False
			colvarFKEncargoAbertura.IsReadOnly = False
			schemaTable.Columns.Add(colvarFKEncargoAbertura)
				
			Dim colvarRegistoASE As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarRegistoASE.ColumnName = "RegistoASE"
			colvarRegistoASE.DataType = DbType.Boolean
			colvarRegistoASE.MaxLength = 0
			colvarRegistoASE.AutoIncrement = False
			colvarRegistoASE.IsNullable = True
			colvarRegistoASE.IsPrimaryKey = False
			colvarRegistoASE.IsForeignKey = False
			colvarRegistoASE.IsReadOnly = False
			schemaTable.Columns.Add(colvarRegistoASE)
				
			Dim colvarCompComObrigacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarCompComObrigacao.ColumnName = "CompComObrigacao"
			colvarCompComObrigacao.DataType = DbType.Boolean
			colvarCompComObrigacao.MaxLength = 0
			colvarCompComObrigacao.AutoIncrement = False
			colvarCompComObrigacao.IsNullable = True
			colvarCompComObrigacao.IsPrimaryKey = False
			colvarCompComObrigacao.IsForeignKey = False
			colvarCompComObrigacao.IsReadOnly = False
			schemaTable.Columns.Add(colvarCompComObrigacao)
				
			Dim colvarAnoEncerramento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarAnoEncerramento.ColumnName = "AnoEncerramento"
			colvarAnoEncerramento.DataType = DbType.Int32
			colvarAnoEncerramento.MaxLength = 0
			colvarAnoEncerramento.AutoIncrement = False
			colvarAnoEncerramento.IsNullable = True
			colvarAnoEncerramento.IsPrimaryKey = False
			colvarAnoEncerramento.IsForeignKey = False
			colvarAnoEncerramento.IsReadOnly = False
			schemaTable.Columns.Add(colvarAnoEncerramento)
				
			Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarFKEscola.ColumnName = "FK_Escola"
			colvarFKEscola.DataType = DbType.Int32
			colvarFKEscola.MaxLength = 0
			colvarFKEscola.AutoIncrement = False
			colvarFKEscola.IsNullable = True
			colvarFKEscola.IsPrimaryKey = False
			colvarFKEscola.IsForeignKey = False
			colvarFKEscola.IsReadOnly = False
			schemaTable.Columns.Add(colvarFKEscola)
				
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
			' The audit name columns are AnsiString with MaxLength 250, the limit applied to
			' CreatedBy, ModifiedBy and DeletedBy values.
			colvarCreatedBy.DataType = DbType.AnsiString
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
				
			' BaseSchema is assigned before the provider registration, so Schema returns this
			' table from now on. Registering it with the provider by table name lets queries built
			' elsewhere find the schema.
			BaseSchema = schemaTable
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_EncerramentoCompromisso",schemaTable)
		End If
	End Sub

#End Region

#Region "Query Accessor"
	''' <summary>
	''' Returns a SubSonic Query bound to this table's schema; reading Schema builds the schema
	''' first if needed.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
#End Region

#Region "Props"


	<XmlAttribute("PK_EncerramentoCompromisso")> _
	Public Property PK_EncerramentoCompromisso() As Integer
		Get 
			' The key is read as a plain Integer. A new, unsaved record has no database-assigned
			' key yet.
			Return GetColumnValue(Of Integer)(Columns.PK_EncerramentoCompromisso)
		End Get
		Set (ByVal Value As Integer)
		    SetColumnValue(Columns.PK_EncerramentoCompromisso, Value)
		End Set 
	End Property
		
	<XmlAttribute("FK_Encargo")> _
	Public Property FK_Encargo() As Integer
		Get 
			' The column is read as Integer? so a null can be detected. In that case Return
			' Nothing yields the Integer default 0, so a stored 0 and a null both read as 0; use
			' FK_EncargoHasValue to tell them apart.
			If GetColumnValue(Of Integer?)(Columns.FK_Encargo) Is Nothing Then
				Return Nothing
			Else
				Return GetColumnValue(Of Integer)(Columns.FK_Encargo)
			End If
			
		End Get
		Set (ByVal Value As Integer)
		
		    ' The setter always stores a concrete Integer and never a null; the only way to write
		    ' a null here is to set FK_EncargoHasValue to False.
		    SetColumnValue(Columns.FK_Encargo, Value)
		End Set 
	End Property
	
	''' <summary>
	''' Marked XmlIgnore so it is not serialized as an attribute. Reading it reports whether the
	''' column is non-null. Writing False stores null. Writing True when the column is null stores
	''' 0. Writing True when a value is already present changes nothing.
	''' </summary>
	<XmlIgnore()> _
	Public Property FK_EncargoHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of Integer?)(Columns.FK_Encargo) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As Integer = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
			' The False test comes first, so clearing always wins. The ElseIf branch only fills a
			' null and never overwrites an existing number.
			If value = False Then
				SetColumnValue(Columns.FK_Encargo, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.FK_Encargo, 0)
			End If
		End Set
	End Property
	<XmlAttribute("FK_EncargoAbertura")> _
	Public Property FK_EncargoAbertura() As Integer
		Get 
			' Same null handling as FK_Encargo: a null column reads as 0, so check
			' FK_EncargoAberturaHasValue before treating 0 as stored.
			If GetColumnValue(Of Integer?)(Columns.FK_EncargoAbertura) Is Nothing Then
				Return Nothing
			Else
				Return GetColumnValue(Of Integer)(Columns.FK_EncargoAbertura)
			End If
			
		End Get
		Set (ByVal Value As Integer)
		
		    SetColumnValue(Columns.FK_EncargoAbertura, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property FK_EncargoAberturaHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of Integer?)(Columns.FK_EncargoAbertura) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As Integer = GetColumnValue(Of Integer?)(Columns.FK_EncargoAbertura)
			If value = False Then
				SetColumnValue(Columns.FK_EncargoAbertura, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.FK_EncargoAbertura, 0)
			End If
		End Set
	End Property
	<XmlAttribute("RegistoASE")> _
	Public Property RegistoASE() As Boolean
		Get 
			' For a Boolean, Return Nothing yields False, so a null RegistoASE and a stored False
			' read the same; RegistoASEHasValue distinguishes them.
			If GetColumnValue(Of Boolean?)(Columns.RegistoASE) Is Nothing Then
				Return Nothing
			Else
				Return GetColumnValue(Of Boolean)(Columns.RegistoASE)
			End If
			
		End Get
		Set (ByVal Value As Boolean)
		
		    SetColumnValue(Columns.RegistoASE, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property RegistoASEHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of Boolean?)(Columns.RegistoASE) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			' Setting RegistoASEHasValue to True on a null column stores False, which gives the
			' column a definite value without claiming it is true.
			Dim val? As Boolean = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
			If value = False Then
				SetColumnValue(Columns.RegistoASE, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.RegistoASE, False)
			End If
		End Set
	End Property
	<XmlAttribute("CompComObrigacao")> _
	Public Property CompComObrigacao() As Boolean
		Get 
			' Null reads as False here as well; CompComObrigacaoHasValue is the only way to see
			' that the column is actually empty.
			If GetColumnValue(Of Boolean?)(Columns.CompComObrigacao) Is Nothing Then
				Return Nothing
			Else
				Return GetColumnValue(Of Boolean)(Columns.CompComObrigacao)
			End If
			
		End Get
		Set (ByVal Value As Boolean)
		
		    SetColumnValue(Columns.CompComObrigacao, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property CompComObrigacaoHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of Boolean?)(Columns.CompComObrigacao) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As Boolean = GetColumnValue(Of Boolean?)(Columns.CompComObrigacao)
			If value = False Then
				SetColumnValue(Columns.CompComObrigacao, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.CompComObrigacao, False)
			End If
		End Set
	End Property
	<XmlAttribute("AnoEncerramento")> _
	Public Property AnoEncerramento() As Integer
		Get 
			' A null AnoEncerramento reads as 0. Check AnoEncerramentoHasValue before treating 0
			' as a stored year.
			If GetColumnValue(Of Integer?)(Columns.AnoEncerramento) Is Nothing Then
				Return Nothing
			Else
				Return GetColumnValue(Of Integer)(Columns.AnoEncerramento)
			End If
			
		End Get
		Set (ByVal Value As Integer)
		
		    SetColumnValue(Columns.AnoEncerramento, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property AnoEncerramentoHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of Integer?)(Columns.AnoEncerramento) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As Integer = GetColumnValue(Of Integer?)(Columns.AnoEncerramento)
			If value = False Then
				SetColumnValue(Columns.AnoEncerramento, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.AnoEncerramento, 0)
			End If
		End Set
	End Property
	<XmlAttribute("FK_Escola")> _
	Public Property FK_Escola() As Integer
		Get 
			' A null FK_Escola reads as 0, just as for the other nullable Integer columns.
			If GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing Then
				Return Nothing
			Else
				Return GetColumnValue(Of Integer)(Columns.FK_Escola)
			End If
			
		End Get
		Set (ByVal Value As Integer)
		
		    SetColumnValue(Columns.FK_Escola, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property FK_EscolaHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As Integer = GetColumnValue(Of Integer?)(Columns.FK_Escola)
			If value = False Then
				SetColumnValue(Columns.FK_Escola, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.FK_Escola, 0)
			End If
		End Set
	End Property
	<XmlAttribute("CreatedOn")> _
	Public Property CreatedOn() As DateTime
		Get 
			' A null date cannot be returned as Nothing in a useful form, so the getter
			' substitutes 1900-01-01. A caller seeing that date should check CreatedOnHasValue.
			If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
				Return New DateTime(1900, 1, 1) 
			Else
				Return GetColumnValue(Of DateTime)(Columns.CreatedOn)
			End If
			
		End Get
		Set (ByVal Value As DateTime)
		
		    SetColumnValue(Columns.CreatedOn, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property CreatedOnHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			' Setting True on a null column stores 1900-01-01. The getter then returns the same
			' date as before, but CreatedOnHasValue now reports True, because the date is really
			' stored.
			Dim val? As DateTime = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
			If value = False Then
				SetColumnValue(Columns.CreatedOn, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property
	<XmlAttribute("CreatedBy")> _
	Public Property CreatedBy() As String
		Get 
			' Strings are returned as read, with no substitute, so a null column comes back as
			' Nothing rather than an empty string.
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set (ByVal Value As String)
		    SetColumnValue(Columns.CreatedBy, Value)
		End Set 
	End Property
		
	<XmlAttribute("ModifiedOn")> _
	Public Property ModifiedOn() As DateTime
		Get 
			' Null ModifiedOn reads as 1900-01-01, matching CreatedOn; use ModifiedOnHasValue to
			' detect a real null.
			If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
				Return New DateTime(1900, 1, 1) 
			Else
				Return GetColumnValue(Of DateTime)(Columns.ModifiedOn)
			End If
			
		End Get
		Set (ByVal Value As DateTime)
		
		    SetColumnValue(Columns.ModifiedOn, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property ModifiedOnHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As DateTime = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
			If value = False Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property
	<XmlAttribute("ModifiedBy")> _
	Public Property ModifiedBy() As String
		Get 
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set (ByVal Value As String)
		    SetColumnValue(Columns.ModifiedBy, Value)
		End Set 
	End Property
		
	<XmlAttribute("DeletedOn")> _
	Public Property DeletedOn() As DateTime
		Get 
			' Null DeletedOn also reads as 1900-01-01. A caller that tests for a deleted row
			' should use DeletedOnHasValue rather than compare dates.
			If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
				Return New DateTime(1900, 1, 1) 
			Else
				Return GetColumnValue(Of DateTime)(Columns.DeletedOn)
			End If
			
		End Get
		Set (ByVal Value As DateTime)
		
		    SetColumnValue(Columns.DeletedOn, Value)
		End Set 
	End Property
	
	<XmlIgnore()> _
	Public Property DeletedOnHasValue() As Boolean 
		Get
			Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
		End Get
		Set(ByVal value As Boolean)
			Dim val? As DateTime = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
			If value = False Then
				SetColumnValue(Columns.DeletedOn, Nothing)
			ElseIf value And val Is Nothing Then
				SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property
	<XmlAttribute("DeletedBy")> _
	Public Property DeletedBy() As String
		Get 
			Return GetColumnValue(Of String)(Columns.DeletedBy)
		End Get
		Set (ByVal Value As String)
		    SetColumnValue(Columns.DeletedBy, Value)
		End Set 
	End Property
		
#End Region

#Region "Helpers"
	''' <summary>
	''' Creates a new row from plain arguments. The property setters never write null, so every
	''' nullable numeric, Boolean and date column gets a concrete value. For example, passing 0 for
	''' varFK_Escola stores 0 rather than null. The key is left for the database to assign.
	''' </summary>
	Public Shared Sub Insert(ByVal varFK_Encargo As Integer,ByVal varFK_EncargoAbertura As Integer,ByVal varRegistoASE As Boolean,ByVal varCompComObrigacao As Boolean,ByVal varAnoEncerramento As Integer,ByVal varFK_Escola As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
		Dim item As New D_EncerramentoCompromisso()
		
		item.FK_Encargo = varFK_Encargo
		
		item.FK_EncargoAbertura = varFK_EncargoAbertura
		
		item.RegistoASE = varRegistoASE
		
		item.CompComObrigacao = varCompComObrigacao
		
		item.AnoEncerramento = varAnoEncerramento
		
		item.FK_Escola = varFK_Escola
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
	
		' Save receives the name of the user making the change. Outside a web request
		' HttpContext.Current is Nothing, so the thread principal's identity is used instead.
		If HttpContext.Current Is Nothing Then
			item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
		Else
			item.Save(HttpContext.Current.User.Identity.Name)
		End If
		
	End Sub
	
    ''' <summary>
    ''' Builds a fresh, unloaded instance rather than reading the row first. Every column, including
    ''' CreatedOn and CreatedBy, is assigned from the arguments, so callers pass the values they
    ''' want stored for all of them, not only the ones that changed.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EncerramentoCompromisso As Integer,ByVal varFK_Encargo As Integer,ByVal varFK_EncargoAbertura As Integer,ByVal varRegistoASE As Boolean,ByVal varCompComObrigacao As Boolean,ByVal varAnoEncerramento As Integer,ByVal varFK_Escola As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
		Dim item As New D_EncerramentoCompromisso()
		
		item.PK_EncerramentoCompromisso = varPK_EncerramentoCompromisso
		
		item.FK_Encargo = varFK_Encargo
		
		item.FK_EncargoAbertura = varFK_EncargoAbertura
		
		item.RegistoASE = varRegistoASE
		
		item.CompComObrigacao = varCompComObrigacao
		
		item.AnoEncerramento = varAnoEncerramento
		
		item.FK_Escola = varFK_Escola
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
	    ' The constructor marked the record as new. Clearing IsNew makes Save update the row
	    ' identified by varPK_EncerramentoCompromisso instead of inserting a new one.
	    item.IsNew = False
	
		If HttpContext.Current Is Nothing Then
			item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
		Else
			item.Save(HttpContext.Current.User.Identity.Name)
		End If
	End Sub
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' These accessors index Schema.Columns by position, so each index depends on the order of the
    ''' Columns.Add calls in GetTableSchema. For example, ModifiedOnColumn uses 9 because ModifiedOn
    ''' is the tenth column added. Reordering or inserting a column there shifts every later index.
    ''' </summary>
    Public Shared ReadOnly Property PK_EncerramentoCompromissoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoAberturaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property RegistoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CompComObrigacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEncerramentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
	
#End Region
#Region "Columns Struct"
	''' <summary>
	''' Holds the column-name strings used as keys by GetColumnValue and SetColumnValue. Each must
	''' equal the ColumnName given in GetTableSchema.
	''' </summary>
	Public Structure Columns
		''' <summary>
		''' A Visual Basic Structure must declare at least one instance member, so this field exists
		''' only to satisfy that rule alongside the shared names.
		''' </summary>
		Dim x as Integer
		Public Shared PK_EncerramentoCompromisso As String = "PK_EncerramentoCompromisso"
		Public Shared FK_Encargo As String = "FK_Encargo"
		Public Shared FK_EncargoAbertura As String = "FK_EncargoAbertura"
		Public Shared RegistoASE As String = "RegistoASE"
		Public Shared CompComObrigacao As String = "CompComObrigacao"
		Public Shared AnoEncerramento As String = "AnoEncerramento"
		Public Shared FK_Escola As String = "FK_Escola"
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
