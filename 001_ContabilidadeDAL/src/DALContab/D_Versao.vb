' Maps the dbo.D_Versao table to an active-record object for the SubSonic provider named
' SubSonicProviderContabilidade. The shared schema is built once by GetTableSchema, stored in
' BaseSchema and registered with the provider. Every constructor, the Schema property and
' CreateQuery reach it through SetSQLProps, so the schema exists before any load or query.
' Instance properties read and write row values through GetColumnValue and SetColumnValue, keyed
' by the Columns names. The nullable integer and date columns are exposed as plain values, each
' paired with a HasValue companion. The shared Insert and Update helpers fill a fresh instance and
' save it under the current identity name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Controller class for D_Versao
''' </summary>
<Serializable()> _
Partial Public Class D_Versao
    Inherits ActiveRecord(Of D_Versao)
#Region " Constructors "
''' <summary>
''' Creates an unsaved row with the class defaults applied; MarkNew makes the next Save an insert.
''' </summary>
Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' ForceDefaults runs only when useDatabaseDefaults is True; with False, neither it nor
    ''' SetDefaults is called, so the new row starts with no defaults at all.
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
    ''' SetSQLProps runs first because loading by key needs the table schema; unlike the
    ''' parameterless constructor, this one does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
		LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' The row is loaded by matching columnName against columnValue; the name should be one of the
    ''' Columns strings so that it matches a column in the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
		LoadByParam(columnName,columnValue)
    End Sub

#End Region

#Region " Schema and Query Accessor  "
	Protected Shared Sub SetSQLProps()
	    GetTableSchema()
	End Sub

    ''' <summary>
    ''' The schema is built lazily on first access, so shared members such as the typed column
    ''' properties work before any instance exists.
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
	''' IsSchemaInitialized guards the build so the columns are added only once; the order of the
	''' Columns.Add calls fixes the indexes used by the typed column properties.
	''' </summary>
	Private Shared Sub GetTableSchema()
	   If Not IsSchemaInitialized Then
        'Schema declaration
        Dim schema As TableSchema.Table = New TableSchema.Table("D_Versao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
        schema.Columns = New TableSchema.TableColumnCollection()
        schema.SchemaName = "dbo"
        'columns
        Dim colvarPKVersao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarPKVersao.ColumnName = "PK_Versao"
        colvarPKVersao.DataType = DbType.Int32
        colvarPKVersao.MaxLength = 0
        ' AutoIncrement together with IsPrimaryKey marks PK_Versao as the key that the database
        ' assigns on insert.
        colvarPKVersao.AutoIncrement = True
        colvarPKVersao.IsNullable = False
        colvarPKVersao.IsPrimaryKey = True
        colvarPKVersao.IsForeignKey = False
        colvarPKVersao.IsReadOnly = False
        schema.Columns.Add(colvarPKVersao)

        Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarFKEscola.ColumnName = "FK_Escola"
        colvarFKEscola.DataType = DbType.Int32
        colvarFKEscola.MaxLength = 0
        colvarFKEscola.AutoIncrement = False
        colvarFKEscola.IsNullable = True
        colvarFKEscola.IsPrimaryKey = False
        colvarFKEscola.IsForeignKey = False
        colvarFKEscola.IsReadOnly = False
        schema.Columns.Add(colvarFKEscola)

        Dim colvarVersao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarVersao.ColumnName = "Versao"
        colvarVersao.DataType = DbType.AnsiString
        ' Versao is an ANSI string limited to 50 characters, while CreatedBy and ModifiedBy allow
        ' 100.
        colvarVersao.MaxLength = 50
        colvarVersao.AutoIncrement = False
        colvarVersao.IsNullable = True
        colvarVersao.IsPrimaryKey = False
        colvarVersao.IsForeignKey = False
        colvarVersao.IsReadOnly = False
        schema.Columns.Add(colvarVersao)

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

        ' The Schema property checks BaseSchema, so it must be set here. AddSchema then registers
        ' the table with the provider under D_Versao, which lets queries built elsewhere resolve
        ' it.
        BaseSchema = schema
		' add this schema to the provider
		' so we can query it later
        DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Versao",schema)
		End If
	End Sub

    ''' <summary>
    ''' Returns an unfiltered Query bound to this table's schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_Versao")> _
    Public Property PK_Versao As Integer 
		Get
			Return GetColumnValue(Of Integer)(Columns.PK_Versao)
		End Get
		Set(value As Integer)
			SetColumnValue(Columns.PK_Versao, Value)
		End Set
	End Property

	<XmlAttribute("FK_Escola")> 
	Public Property FK_Escola As Integer
		Get
			' A NULL FK_Escola reads as 0, so this getter cannot distinguish NULL from a stored 0;
			' FK_EscolaHasValue makes that distinction.
			Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
			If Not tmp.HasValue Then
				Return 0
			Else
				Return tmp.Value
			End If
		End Get
		Set(value As Integer)
			SetColumnValue(Columns.FK_Escola, Value)
		End Set
	End Property

	<XmlIgnore> _
	Public Property FK_EscolaHasValue As Boolean
		Get
			Return (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue)
		End Get
		Set(value As Boolean)
			' Setting False writes NULL. Setting True on a NULL column stores 0 as a placeholder,
			' and setting True on a column that already has a value leaves it unchanged. For
			' example, starting from NULL, setting True makes FK_Escola read 0 and
			' FK_EscolaHasValue read True.
			Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
			If Not value Then
				SetColumnValue(Columns.FK_Escola, Nothing)
			ElseIf value and not tmp.HasValue Then
				SetColumnValue(Columns.FK_Escola, 0)
			End If
		End Set
	End Property


	<XmlAttribute("Versao")> 
	Public Property Versao As String
		Get
			Return GetColumnValue(Of String)(Columns.Versao)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Versao, Value)
		End Set
	End Property

	<XmlAttribute("CreatedOn")> 
	Public Property CreatedOn As DateTime
		Get
           Dim returnValue As DateTime
           Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
           ' A NULL CreatedOn reads as 1 January 1900 rather than DateTime.MinValue, so callers
           ' see that date wherever the column is empty.
           If Not tmp.HasValue Then
                returnValue = New DateTime(1900, 1, 1)
            Else
                returnValue = tmp.Value
            End If
            Return returnValue
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.CreatedOn, Value)
		End Set
	End Property

	<XmlIgnore> _
	Public Property CreatedOnHasValue As Boolean
		Get
			Return (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue)
		End Get
		Set(value As Boolean)
			' Follows the same rules as FK_EscolaHasValue, with 1 January 1900 as the placeholder
			' stored when a NULL date is switched to True.
			Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If Not value Then
				SetColumnValue(Columns.CreatedOn, Nothing)
			ElseIf value and not tmp.HasValue Then
				SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property


	<XmlAttribute("CreatedBy")> 
	Public Property CreatedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(value As String)
			SetColumnValue(Columns.CreatedBy, Value)
		End Set
	End Property

	<XmlAttribute("ModifiedOn")> 
	Public Property ModifiedOn As DateTime
		Get
           Dim returnValue As DateTime
           Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
           ' Uses the same 1 January 1900 fallback for NULL as CreatedOn.
           If Not tmp.HasValue Then
                returnValue = New DateTime(1900, 1, 1)
            Else
                returnValue = tmp.Value
            End If
            Return returnValue
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.ModifiedOn, Value)
		End Set
	End Property

	<XmlIgnore> _
	Public Property ModifiedOnHasValue As Boolean
		Get
			Return (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue)
		End Get
		Set(value As Boolean)
			Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not value Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
			ElseIf value and not tmp.HasValue Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
			End If
		End Set
	End Property


	<XmlAttribute("ModifiedBy")> 
	Public Property ModifiedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(value As String)
			SetColumnValue(Columns.ModifiedBy, Value)
		End Set
	End Property

#End Region




#Region "Typed Columns"


    Public Shared ReadOnly Property PK_VersaoColumn() As TableSchema.TableColumn
        Get
            ' Index 0 relies on PK_Versao being the first column added in GetTableSchema;
            ' reordering those Add calls shifts every typed column property in this region.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property VersaoColumn() As TableSchema.TableColumn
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


#End Region

	
	
#Region "Columns Struct"
	Public Structure Columns
		
		Dim x As Integer
		''' <summary>
		''' These strings are the keys passed to GetColumnValue and SetColumnValue, and they must
		''' equal the ColumnName values set in GetTableSchema.
		''' </summary>
		Public Shared PK_Versao As String = "PK_Versao"
		Public Shared FK_Escola As String = "FK_Escola"
		Public Shared Versao As String = "Versao"
		Public Shared CreatedOn As String = "CreatedOn"
		Public Shared CreatedBy As String = "CreatedBy"
		Public Shared ModifiedOn As String = "ModifiedOn"
		Public Shared ModifiedBy As String = "ModifiedBy"
		
		
	End Structure
#End Region
#Region "Shared Methods"
	
	''' <summary>
	''' Builds a row that the parameterless constructor has marked new and saves it, leaving
	''' PK_Versao for the database to assign. The name passed to Save comes from the web request's
	''' user when an HttpContext exists, and otherwise from the thread's current principal.
	''' </summary>
	Public Shared Sub Insert(varFK_Escola As Integer,varVersao As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
		Dim item As New D_Versao()
		
		item.FK_Escola = varFK_Escola
		
		item.Versao = varVersao
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
	
		If System.Web.HttpContext.Current isnot Nothing then		
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub

	Public Shared Sub Update(varPK_Versao As Integer,varFK_Escola As Integer,varVersao As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
		' Overwrites an existing row without loading it first. Every column is set from the
		' arguments, so an argument passed at its type's default value replaces whatever was
		' stored.
		Dim item As New D_Versao()
		
		item.PK_Versao = varPK_Versao
		
		item.FK_Escola = varFK_Escola
		
		item.Versao = varVersao
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		' Clearing IsNew makes Save issue an update keyed by varPK_Versao; without this line, the
		' constructor's MarkNew would make Save insert a new row.
		item.IsNew = False
		
		' The identity name is chosen the same way as in Insert.
		If System.Web.HttpContext.Current isnot Nothing then				
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub
	
#End Region
End Class
End Namespace
