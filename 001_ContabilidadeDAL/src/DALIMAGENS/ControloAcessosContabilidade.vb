' Maps the ControloAcessosContabilidade table of the "SubSonicProviderImagens" provider onto a
' SubSonic ActiveRecord entity with twelve columns. The shared schema is built once and registered
' with that provider, and every constructor and the Schema accessor go through SetSQLProps to make
' sure it exists before any column is read, written or loaded. Typed properties read and write row
' values by the database column names held in the Columns structure. Nullable integer and date
' columns are exposed as plain values with fallbacks, plus companion HasValue flags. The shared
' Insert and Update helpers fill a fresh instance and save it under the name of the current web or
' thread user.
Imports System
Imports SubSonic
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports SubSonic.Sugar
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DALIMAGENS
''' <summary>
''' This is an ActiveRecord class which wraps the ControloAcessosContabilidade table.
''' </summary>
<Serializable()> _
Public Class ControloAcessosContabilidade
    Inherits ActiveRecord(Of ControloAcessosContabilidade)
#Region " Constructors "

    ''' <summary>
    ''' Creates an unsaved row: the schema is ensured first, then entity defaults are applied, then
    ''' the record is flagged new so a later Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Creates an unsaved row without the SetDefaults step; when useDatabaseDefaults is True,
    ''' ForceDefaults is applied instead, otherwise columns start unset.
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
    ''' Loads an existing row by primary key value; the schema must be set up before LoadByKey so
    ''' the key column can be resolved.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching the named column against columnValue; columnName should be one of
    ''' the database names in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by Schema so that the table definition is
    ''' registered before it is needed.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub


#End Region

#Region " Schema and Query Accessor  "


    ''' <summary>
    ''' Lazily builds the schema on first access, so static members such as CreateQuery and the
    ''' column accessors work without an instance having been created.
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
    ''' Builds the column list once per process; the IsSchemaInitialized guard keeps repeated calls
    ''' from rebuilding the schema or registering it with the provider again.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As New TableSchema.Table("ControloAcessosContabilidade", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns
            
            Dim colvarPk_ControloAcessosContabilidade As New TableSchema.TableColumn(tblSchema)
            colvarPk_ControloAcessosContabilidade.ColumnName = "PK_ControloAcessosContabilidade"
            colvarPk_ControloAcessosContabilidade.DataType = DbType.Int32
            colvarPk_ControloAcessosContabilidade.MaxLength = 0
            ' The primary key is database-generated, so a value assigned to
            ' Pk_ControloAcessosContabilidade on a new row is not what identifies it after insert.
            colvarPk_ControloAcessosContabilidade.AutoIncrement = True
            colvarPk_ControloAcessosContabilidade.IsNullable = False
            colvarPk_ControloAcessosContabilidade.IsPrimaryKey = True
            colvarPk_ControloAcessosContabilidade.IsForeignKey = False
            colvarPk_ControloAcessosContabilidade.IsReadOnly = False
            
            ' The order of the Columns.Add calls fixes the indexes used by the column accessors
            ' below, where PK is 0 and DeletedBy is 11.
            tblSchema.Columns.Add(colvarPk_ControloAcessosContabilidade)
            
            Dim colvarFk_Utilizador As New TableSchema.TableColumn(tblSchema)
            colvarFk_Utilizador.ColumnName = "FK_Utilizador"
            colvarFk_Utilizador.DataType = DbType.Int32
            colvarFk_Utilizador.MaxLength = 0
            colvarFk_Utilizador.AutoIncrement = False
            colvarFk_Utilizador.IsNullable = True
            colvarFk_Utilizador.IsPrimaryKey = False
            colvarFk_Utilizador.IsForeignKey = False
            colvarFk_Utilizador.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarFk_Utilizador)
            
            Dim colvarTipoUtilizador As New TableSchema.TableColumn(tblSchema)
            colvarTipoUtilizador.ColumnName = "TipoUtilizador"
            ' AnsiString maps to a non-Unicode text column; MaxLength 255 is the limit declared
            ' here for this field.
            colvarTipoUtilizador.DataType = DbType.AnsiString
            colvarTipoUtilizador.MaxLength = 255
            colvarTipoUtilizador.AutoIncrement = False
            colvarTipoUtilizador.IsNullable = True
            colvarTipoUtilizador.IsPrimaryKey = False
            colvarTipoUtilizador.IsForeignKey = False
            colvarTipoUtilizador.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarTipoUtilizador)
            
            Dim colvarEnderecoIP As New TableSchema.TableColumn(tblSchema)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            colvarEnderecoIP.MaxLength = 255
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarEnderecoIP)
            
            Dim colvarDataEntrada As New TableSchema.TableColumn(tblSchema)
            colvarDataEntrada.ColumnName = "DataEntrada"
            colvarDataEntrada.DataType = DbType.DateTime
            colvarDataEntrada.MaxLength = 0
            colvarDataEntrada.AutoIncrement = False
            colvarDataEntrada.IsNullable = True
            colvarDataEntrada.IsPrimaryKey = False
            colvarDataEntrada.IsForeignKey = False
            colvarDataEntrada.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarDataEntrada)
            
            Dim colvarDataSaida As New TableSchema.TableColumn(tblSchema)
            colvarDataSaida.ColumnName = "DataSaida"
            colvarDataSaida.DataType = DbType.DateTime
            colvarDataSaida.MaxLength = 0
            colvarDataSaida.AutoIncrement = False
            colvarDataSaida.IsNullable = True
            colvarDataSaida.IsPrimaryKey = False
            colvarDataSaida.IsForeignKey = False
            colvarDataSaida.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarDataSaida)
            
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
            
            ' Storing the table in BaseSchema satisfies the Schema accessor, and registering it
            ' with the provider under the table name lets queries built against that provider look
            ' it up.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("ControloAcessosContabilidade",tblSchema)
        End If
    End Sub


    ''' <summary>
    ''' Returns a query bound to this table's schema, which triggers schema creation if it has not
    ''' happened yet.
    ''' </summary>
    Public Shared Function  CreateQuery() As Query
        Return New Query(Schema)
    End Function


#End Region

#Region " Public Properties "

		''' <summary>
		''' The primary key is read as a non-nullable Integer, so an unsaved row without a key reads
		''' as 0.
		''' </summary>
		<XmlAttribute("Pk_ControloAcessosContabilidade")> _
		Public Property Pk_ControloAcessosContabilidade() As Integer
		 Get
		  Return GetColumnValue(Of Integer)(Columns.Pk_ControloAcessosContabilidade)
		 End Get
		 Set(ByVal value As Integer)
		  SetColumnValue(Columns.Pk_ControloAcessosContabilidade, value)
  		 End Set
		End Property

        ''' <summary>
        ''' The nullable FK_Utilizador column is exposed as a plain Integer, so a database null and
        ''' a stored 0 look the same through this property; use Fk_UtilizadorHasValue to tell them
        ''' apart.
        ''' </summary>
        <XmlAttribute("Fk_Utilizador")> _
       Public Property Fk_Utilizador() As Integer
            Get
                Dim result As Integer?
                result = GetColumnValue(Of Integer?)(Columns.Fk_Utilizador)
                ' Null maps to 0. For example, a row whose FK_Utilizador is null reads 0 here
                ' while Fk_UtilizadorHasValue reads False.
                If result Is Nothing Then Return 0 Else Return result.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Utilizador, value)
            End Set
        End Property
        ''' <summary>
        ''' Excluded from XML serialization because it only reflects whether FK_Utilizador is null,
        ''' and setting it changes the column itself.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_UtilizadorHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.Fk_Utilizador) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' The current value is read first so that setting True keeps an existing number
                ' instead of overwriting it.
                Dim col As Nullable(Of Integer) = GetColumnValue(Of Integer?)(Columns.Fk_Utilizador)
                ' Setting False clears the column to null. Setting True on a null column stores 0,
                ' and setting True on a column that already has a value leaves it unchanged.
                If (Not value) Then
                    SetColumnValue(Columns.Fk_Utilizador, Nothing)
                ElseIf (value) And col Is Nothing Then
                    SetColumnValue(Columns.Fk_Utilizador, CType(0, Integer))
                End If
            End Set
        End Property
		
		
		<XmlAttribute("TipoUtilizador")> _
		Public Property TipoUtilizador() As String
		 Get
		  Return GetColumnValue(Of String)(Columns.TipoUtilizador)
		 End Get
		 Set(ByVal value As String)
		  SetColumnValue(Columns.TipoUtilizador, value)
  		 End Set
		End Property
		
		
        
		<XmlAttribute("EnderecoIP")> _
		Public Property EnderecoIP() As String
		 Get
		  Return GetColumnValue(Of String)(Columns.EnderecoIP)
		 End Get
		 Set(ByVal value As String)
		  SetColumnValue(Columns.EnderecoIP, value)
  		 End Set
		End Property
		
		
        
		''' <summary>
		''' The nullable DataEntrada column is exposed as a plain DateTime, and null reads as 1
		''' January 1900. The same pattern is used for DataSaida, CreatedOn, ModifiedOn and
		''' DeletedOn.
		''' </summary>
		<XmlAttribute("DataEntrada")> _
		Public Property DataEntrada() As DateTime
		 Get
		  Dim result As DateTime
		  Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataEntrada)
		  ' Returning 1900-01-01 for null lets callers bind the value without null checks; a
		  ' genuinely stored 1900-01-01 is indistinguishable except through DataEntradaHasValue.
		  If Value Is Nothing Then
		   result = new DateTime(1900,1,1)
		  Else
		   result =CType(Value, DateTime)
		  End If
		  Return result
		 End Get
		 Set(ByVal value As DateTime)
		  ' Assigning any DateTime, including 1900-01-01, writes a non-null value, so the fallback
		  ' date is persisted as real data if it is written back.
		  SetColumnValue(Columns.DataEntrada, value)
  		 End Set
		End Property
	 
        ''' <summary>
        ''' Reports and controls whether DataEntrada is null, independently of the fallback date the
        ''' main property returns.
        ''' </summary>
        <XmlIgnore()> _
		Public Property DataEntradaHasValue() As Boolean
		 Get
		  Return GetColumnValue(Of DateTime?)(Columns.DataEntrada) IsNot Nothing
		 End Get
		 Set(ByVal value As Boolean)
		  Dim col as Nullable(Of DateTime) = GetColumnValue(Of DateTime?)(Columns.DataEntrada)
            ' False clears the column. True on a null column stores 1900-01-01, so afterwards
            ' DataEntrada still reads 1900-01-01 but DataEntradaHasValue reads True; True on a set
            ' column keeps its date.
            If(  Not value) Then
                SetColumnValue(Columns.DataEntrada, nothing)
            ElseIf (value) And col Is Nothing Then
                SetColumnValue(Columns.DataEntrada, CType(new DateTime(1900,1,1), DateTime))
            End If
		 End Set
		End Property
        
        
        
		''' <summary>
		''' Same null-to-1900-01-01 mapping as DataEntrada; pair with DataSaidaHasValue to detect a
		''' missing value.
		''' </summary>
		<XmlAttribute("DataSaida")> _
		Public Property DataSaida() As DateTime
		 Get
		  Dim result As DateTime
		  Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataSaida)
		  If Value Is Nothing Then
		   result = new DateTime(1900,1,1)
		  Else
		   result =CType(Value, DateTime)
		  End If
		  Return result
		 End Get
		 Set(ByVal value As DateTime)
		  SetColumnValue(Columns.DataSaida, value)
  		 End Set
		End Property
	 
        <XmlIgnore()> _
		Public Property DataSaidaHasValue() As Boolean
		 Get
		  Return GetColumnValue(Of DateTime?)(Columns.DataSaida) IsNot Nothing
		 End Get
		 Set(ByVal value As Boolean)
		  Dim col as Nullable(Of DateTime) = GetColumnValue(Of DateTime?)(Columns.DataSaida)
            ' False clears DataSaida to null, True fills a null DataSaida with 1900-01-01, and
            ' True on an existing date leaves it as is.
            If(  Not value) Then
                SetColumnValue(Columns.DataSaida, nothing)
            ElseIf (value) And col Is Nothing Then
                SetColumnValue(Columns.DataSaida, CType(new DateTime(1900,1,1), DateTime))
            End If
		 End Set
		End Property
        
        
        
		''' <summary>
		''' CreatedOn follows the same convention: a null column reads as 1900-01-01 through this
		''' property.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
		 Get
		  Dim result As DateTime
		  Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
		  If Value Is Nothing Then
		   result = new DateTime(1900,1,1)
		  Else
		   result =CType(Value, DateTime)
		  End If
		  Return result
		 End Get
		 Set(ByVal value As DateTime)
		  SetColumnValue(Columns.CreatedOn, value)
  		 End Set
		End Property
	 
        <XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
		 Get
		  Return GetColumnValue(Of DateTime?)(Columns.CreatedOn) IsNot Nothing
		 End Get
		 Set(ByVal value As Boolean)
		  Dim col as Nullable(Of DateTime) = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            ' Same rules as the other HasValue setters: False nulls the column, and True only
            ' fills in 1900-01-01 when it is currently null.
            If(  Not value) Then
                SetColumnValue(Columns.CreatedOn, nothing)
            ElseIf (value) And col Is Nothing Then
                SetColumnValue(Columns.CreatedOn, CType(new DateTime(1900,1,1), DateTime))
            End If
		 End Set
		End Property
        
        
        
		''' <summary>
		''' Plain string passthrough; a null column comes back as whatever GetColumnValue yields for
		''' a missing string, without any fallback applied here.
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
		
		
        
		''' <summary>
		''' ModifiedOn reads 1900-01-01 when null; ModifiedOnHasValue distinguishes that from a
		''' stored date.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
		 Get
		  Dim result As DateTime
		  Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
		  If Value Is Nothing Then
		   result = new DateTime(1900,1,1)
		  Else
		   result =CType(Value, DateTime)
		  End If
		  Return result
		 End Get
		 Set(ByVal value As DateTime)
		  SetColumnValue(Columns.ModifiedOn, value)
  		 End Set
		End Property
	 
        <XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
		 Get
		  Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn) IsNot Nothing
		 End Get
		 Set(ByVal value As Boolean)
		  Dim col as Nullable(Of DateTime) = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If(  Not value) Then
                SetColumnValue(Columns.ModifiedOn, nothing)
            ElseIf (value) And col Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, CType(new DateTime(1900,1,1), DateTime))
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
		''' DeletedOn reads 1900-01-01 when null, so callers checking whether a row is marked
		''' deleted should use DeletedOnHasValue rather than the date itself.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
		 Get
		  Dim result As DateTime
		  Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
		  If Value Is Nothing Then
		   result = new DateTime(1900,1,1)
		  Else
		   result =CType(Value, DateTime)
		  End If
		  Return result
		 End Get
		 Set(ByVal value As DateTime)
		  SetColumnValue(Columns.DeletedOn, value)
  		 End Set
		End Property
	 
        <XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
		 Get
		  Return GetColumnValue(Of DateTime?)(Columns.DeletedOn) IsNot Nothing
		 End Get
		 Set(ByVal value As Boolean)
		  Dim col as Nullable(Of DateTime) = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            ' False nulls DeletedOn; True on a null DeletedOn writes 1900-01-01, which then counts
            ' as having a value.
            If(  Not value) Then
                SetColumnValue(Columns.DeletedOn, nothing)
            ElseIf (value) And col Is Nothing Then
                SetColumnValue(Columns.DeletedOn, CType(new DateTime(1900,1,1), DateTime))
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

#Region "Shared Insert"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Overloads Shared Sub Insert(varFk_Utilizador As Integer, varTipoUtilizador As String, varEnderecoIP As String, varDataEntrada As DateTime, varDataSaida As DateTime, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' The parameterless constructor applies defaults and marks the item new, so Save
            ' performs an insert and the database assigns the primary key.
            Dim item As New ControloAcessosContabilidade()

            item.Fk_Utilizador = varFk_Utilizador
            item.TipoUtilizador = varTipoUtilizador
            item.EnderecoIP = varEnderecoIP
            ' Every date parameter is written as a non-null value, so passing 1900-01-01 stores
            ' that date rather than a null.
            item.DataEntrada = varDataEntrada
            item.DataSaida = varDataSaida
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The saving user name comes from the web request when one is active, and otherwise
            ' from the current thread principal, which covers code running outside a request.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Shared Update"

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Overloads Shared Sub Update(varPk_ControloAcessosContabilidade As Integer, varFk_Utilizador As Integer, varTipoUtilizador As String, varEnderecoIP As String, varDataEntrada As DateTime, varDataSaida As DateTime, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' A blank instance is filled from the arguments rather than loaded from the database,
            ' so every column is overwritten with the values passed in.
            Dim item As New ControloAcessosContabilidade()

            ' The key identifies which existing row is written; it must match a stored row for the
            ' update to affect anything.
            item.Pk_ControloAcessosContabilidade = varPk_ControloAcessosContabilidade
            item.Fk_Utilizador = varFk_Utilizador
            item.TipoUtilizador = varTipoUtilizador
            item.EnderecoIP = varEnderecoIP
            item.DataEntrada = varDataEntrada
            item.DataSaida = varDataSaida
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Clearing IsNew after the constructor's MarkNew makes Save treat the item as an
            ' existing row and issue an update instead of an insert.
            item.IsNew = False

            ' Uses the same user-name source as Insert: the web request identity when available,
            ' otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Each accessor returns a column by position, relying on the order in which GetTableSchema
        ''' added the columns; reordering those Add calls would make these return the wrong columns.
        ''' </summary>
        Public Shared ReadOnly Property Pk_ControloAcessosContabilidadeColumn() As TableSchema.TableColumn
            Get
                ' Going through Schema builds the table definition first if needed, so these are
                ' safe to call before any instance exists.
                Return Schema.Columns(0)
            End Get
        End Property
        Public Shared ReadOnly Property Fk_UtilizadorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        Public Shared ReadOnly Property TipoUtilizadorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        Public Shared ReadOnly Property DataEntradaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        Public Shared ReadOnly Property DataSaidaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the database column names used by the typed properties when calling GetColumnValue
        ''' and SetColumnValue; each string must match the ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
		 Public x As Integer
		 ''' <summary>
		 ''' The property is spelled Pk_ but the stored name is uppercase PK_, matching the
		 ''' ColumnName declared in the schema; the same applies to FK_Utilizador below.
		 ''' </summary>
		 Public Shared Pk_ControloAcessosContabilidade As String = "PK_ControloAcessosContabilidade"
		 Public Shared Fk_Utilizador As String = "FK_Utilizador"
		 Public Shared TipoUtilizador As String = "TipoUtilizador"
		 Public Shared EnderecoIP As String = "EnderecoIP"
		 Public Shared DataEntrada As String = "DataEntrada"
		 Public Shared DataSaida As String = "DataSaida"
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
