' Maps the dbo table D_POCEFundosDisponiveis, reached through the SubSonicProviderContabilidade
' provider, onto a SubSonic ActiveRecord. Each record holds a year, twelve monthly Double amounts,
' a total, a type code, funding-source and description text, and created/modified/deleted audit
' columns. The shared schema is built once and lazily by GetTableSchema, which every constructor
' and the Schema property reach through SetSQLProps; it is stored in BaseSchema and registered
' with the provider. Instance properties read and write values by the names held in the Columns
' structure, turning database nulls into 0 or 1 January 1900, and HasValue companions expose or
' set real nulls. Insert and Update build an item from a full list of values and save it under the
' current web user's or thread principal's name.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService
Imports SubSonic.utilities

Namespace DALContab
''' <summary>
''' Tabela D_POCEFundosDisponiveis
''' </summary>
<Serializable()> _
Public Class D_POCEFundosDisponiveis
        Inherits ActiveRecord(Of D_POCEFundosDisponiveis)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Creates an unsaved record. The schema is ensured first, then SetDefaults applies the
    ''' library's default values, and MarkNew flags the object so that a later Save inserts a row
    ''' instead of updating one. Insert and Update both start from this constructor.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Alternative to the parameterless constructor. When useDatabaseDefaults is True,
    ''' ForceDefaults applies the database defaults. When it is False, no default step runs here at
    ''' all, unlike New(). In both cases the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Single place that applies library defaults. Only New(), New(keyID) and New(columnName,
    ''' columnValue) call it; New(Boolean) does not.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads the row whose primary key equals keyID. Defaults are set first and then replaced by
    ''' whatever LoadByKey reads. MarkNew is not called here, so new or existing state is left to
    ''' what LoadByKey sets.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads a row where the named column equals columnValue, for example (Columns.CodigoTipo, 3).
    ''' The name should be one of the Columns strings so it matches the schema. If several rows
    ''' match, LoadByParam decides which one is used.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Every constructor calls this before any column value is touched, and the Schema property
    ''' calls it on demand. This guarantees the shared table description exists before
    ''' GetColumnValue, SetColumnValue or any load runs.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Shared access point to the table description. CreateQuery and the typed column accessors use
    ''' it, and it can be read before any instance has been created.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema stays Nothing until GetTableSchema has run once, so the first shared read
            ' builds the schema here.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the column list in a fixed order and publishes it both as BaseSchema and in the
    ''' provider's schema registry. The order of the Add calls defines the positions used by the
    ''' typed column accessors below, from the key at 0 through Descricao at 23. Inserting or
    ''' reordering a column here shifts every later index.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Ensures the schema is built once per type; later constructor calls pass straight
        ' through.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("D_POCEFundosDisponiveis", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts from an empty collection. Columns are appended one by one below, and each is
            ' created with this table as its owner.
            schema.Columns = new TableSchema.TableColumnCollection()
            ' Places the table in the dbo schema of the provider's database.
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKPOCEFundosDisponiveis As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column 0 is the identity key. AutoIncrement plus IsPrimaryKey mean the database
            ' supplies the value on insert, which is why Insert never sets
            ' PK_POCEFundosDisponiveis and Update must.
            colvarPKPOCEFundosDisponiveis.ColumnName = "PK_POCEFundosDisponiveis"
            colvarPKPOCEFundosDisponiveis.DataType = DbType.Int32
            colvarPKPOCEFundosDisponiveis.MaxLength = 0
            colvarPKPOCEFundosDisponiveis.AutoIncrement = true
            colvarPKPOCEFundosDisponiveis.IsNullable = false
            colvarPKPOCEFundosDisponiveis.IsPrimaryKey = true
            colvarPKPOCEFundosDisponiveis.IsForeignKey = false
            colvarPKPOCEFundosDisponiveis.IsReadOnly = false
            
            schema.Columns.Add(colvarPKPOCEFundosDisponiveis)
            
            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column 1 is the year, a nullable Int32; the Ano property reads a null as 0.
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = false
            colvarAno.IsNullable = true
            colvarAno.IsPrimaryKey = false
            colvarAno.IsForeignKey = false
            colvarAno.IsReadOnly = false
            
            schema.Columns.Add(colvarAno)
            
            Dim colvarValorJaneiro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Columns 2 to 13 follow the same pattern, with one nullable Double per month from
            ' ValorJaneiro to ValorDezembro. MaxLength is 0 for these numeric columns, while the
            ' text columns further down carry real limits.
            colvarValorJaneiro.ColumnName = "ValorJaneiro"
            colvarValorJaneiro.DataType = DbType.Double
            colvarValorJaneiro.MaxLength = 0
            colvarValorJaneiro.AutoIncrement = false
            colvarValorJaneiro.IsNullable = true
            colvarValorJaneiro.IsPrimaryKey = false
            colvarValorJaneiro.IsForeignKey = false
            colvarValorJaneiro.IsReadOnly = false
            
            schema.Columns.Add(colvarValorJaneiro)
            
            Dim colvarValorFevereiro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorFevereiro.ColumnName = "ValorFevereiro"
            colvarValorFevereiro.DataType = DbType.Double
            colvarValorFevereiro.MaxLength = 0
            colvarValorFevereiro.AutoIncrement = false
            colvarValorFevereiro.IsNullable = true
            colvarValorFevereiro.IsPrimaryKey = false
            colvarValorFevereiro.IsForeignKey = false
            colvarValorFevereiro.IsReadOnly = false
            
            schema.Columns.Add(colvarValorFevereiro)
            
            Dim colvarValorMarco As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorMarco.ColumnName = "ValorMarco"
            colvarValorMarco.DataType = DbType.Double
            colvarValorMarco.MaxLength = 0
            colvarValorMarco.AutoIncrement = false
            colvarValorMarco.IsNullable = true
            colvarValorMarco.IsPrimaryKey = false
            colvarValorMarco.IsForeignKey = false
            colvarValorMarco.IsReadOnly = false
            
            schema.Columns.Add(colvarValorMarco)
            
            Dim colvarValorAbril As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorAbril.ColumnName = "ValorAbril"
            colvarValorAbril.DataType = DbType.Double
            colvarValorAbril.MaxLength = 0
            colvarValorAbril.AutoIncrement = false
            colvarValorAbril.IsNullable = true
            colvarValorAbril.IsPrimaryKey = false
            colvarValorAbril.IsForeignKey = false
            colvarValorAbril.IsReadOnly = false
            
            schema.Columns.Add(colvarValorAbril)
            
            Dim colvarValorMaio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorMaio.ColumnName = "ValorMaio"
            colvarValorMaio.DataType = DbType.Double
            colvarValorMaio.MaxLength = 0
            colvarValorMaio.AutoIncrement = false
            colvarValorMaio.IsNullable = true
            colvarValorMaio.IsPrimaryKey = false
            colvarValorMaio.IsForeignKey = false
            colvarValorMaio.IsReadOnly = false
            
            schema.Columns.Add(colvarValorMaio)
            
            Dim colvarValorJunho As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorJunho.ColumnName = "ValorJunho"
            colvarValorJunho.DataType = DbType.Double
            colvarValorJunho.MaxLength = 0
            colvarValorJunho.AutoIncrement = false
            colvarValorJunho.IsNullable = true
            colvarValorJunho.IsPrimaryKey = false
            colvarValorJunho.IsForeignKey = false
            colvarValorJunho.IsReadOnly = false
            
            schema.Columns.Add(colvarValorJunho)
            
            Dim colvarValorJulho As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorJulho.ColumnName = "ValorJulho"
            colvarValorJulho.DataType = DbType.Double
            colvarValorJulho.MaxLength = 0
            colvarValorJulho.AutoIncrement = false
            colvarValorJulho.IsNullable = true
            colvarValorJulho.IsPrimaryKey = false
            colvarValorJulho.IsForeignKey = false
            colvarValorJulho.IsReadOnly = false
            
            schema.Columns.Add(colvarValorJulho)
            
            Dim colvarValorAgosto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorAgosto.ColumnName = "ValorAgosto"
            colvarValorAgosto.DataType = DbType.Double
            colvarValorAgosto.MaxLength = 0
            colvarValorAgosto.AutoIncrement = false
            colvarValorAgosto.IsNullable = true
            colvarValorAgosto.IsPrimaryKey = false
            colvarValorAgosto.IsForeignKey = false
            colvarValorAgosto.IsReadOnly = false
            
            schema.Columns.Add(colvarValorAgosto)
            
            Dim colvarValorSetembro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorSetembro.ColumnName = "ValorSetembro"
            colvarValorSetembro.DataType = DbType.Double
            colvarValorSetembro.MaxLength = 0
            colvarValorSetembro.AutoIncrement = false
            colvarValorSetembro.IsNullable = true
            colvarValorSetembro.IsPrimaryKey = false
            colvarValorSetembro.IsForeignKey = false
            colvarValorSetembro.IsReadOnly = false
            
            schema.Columns.Add(colvarValorSetembro)
            
            Dim colvarValorOutubro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorOutubro.ColumnName = "ValorOutubro"
            colvarValorOutubro.DataType = DbType.Double
            colvarValorOutubro.MaxLength = 0
            colvarValorOutubro.AutoIncrement = false
            colvarValorOutubro.IsNullable = true
            colvarValorOutubro.IsPrimaryKey = false
            colvarValorOutubro.IsForeignKey = false
            colvarValorOutubro.IsReadOnly = false
            
            schema.Columns.Add(colvarValorOutubro)
            
            Dim colvarValorNovembro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorNovembro.ColumnName = "ValorNovembro"
            colvarValorNovembro.DataType = DbType.Double
            colvarValorNovembro.MaxLength = 0
            colvarValorNovembro.AutoIncrement = false
            colvarValorNovembro.IsNullable = true
            colvarValorNovembro.IsPrimaryKey = false
            colvarValorNovembro.IsForeignKey = false
            colvarValorNovembro.IsReadOnly = false
            
            schema.Columns.Add(colvarValorNovembro)
            
            Dim colvarValorDezembro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorDezembro.ColumnName = "ValorDezembro"
            colvarValorDezembro.DataType = DbType.Double
            colvarValorDezembro.MaxLength = 0
            colvarValorDezembro.AutoIncrement = false
            colvarValorDezembro.IsNullable = true
            colvarValorDezembro.IsPrimaryKey = false
            colvarValorDezembro.IsForeignKey = false
            colvarValorDezembro.IsReadOnly = false
            
            schema.Columns.Add(colvarValorDezembro)
            
            Dim colvarTotal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column 14 is stored like any other value. Nothing in this class adds up the month
            ' columns, so Total holds whatever the caller supplied. For example, Insert with every
            ' month at 100 and varTotal 0 saves a total of 0.
            colvarTotal.ColumnName = "Total"
            colvarTotal.DataType = DbType.Double
            colvarTotal.MaxLength = 0
            colvarTotal.AutoIncrement = false
            colvarTotal.IsNullable = true
            colvarTotal.IsPrimaryKey = false
            colvarTotal.IsForeignKey = false
            colvarTotal.IsReadOnly = false
            
            schema.Columns.Add(colvarTotal)
            
            Dim colvarCodigoTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column 15 is a nullable integer code. It is declared without a foreign key, so no
            ' related table is described through this schema.
            colvarCodigoTipo.ColumnName = "CodigoTipo"
            colvarCodigoTipo.DataType = DbType.Int32
            colvarCodigoTipo.MaxLength = 0
            colvarCodigoTipo.AutoIncrement = false
            colvarCodigoTipo.IsNullable = true
            colvarCodigoTipo.IsPrimaryKey = false
            colvarCodigoTipo.IsForeignKey = false
            colvarCodigoTipo.IsReadOnly = false
            
            schema.Columns.Add(colvarCodigoTipo)
            
            Dim colvarFonteFinaciamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column 16 is non-Unicode text (AnsiString) of at most 50 characters.
            ' FonteFinaciamento is the exact column name used throughout this class and in the
            ' Columns structure.
            colvarFonteFinaciamento.ColumnName = "FonteFinaciamento"
            colvarFonteFinaciamento.DataType = DbType.AnsiString
            colvarFonteFinaciamento.MaxLength = 50
            colvarFonteFinaciamento.AutoIncrement = false
            colvarFonteFinaciamento.IsNullable = true
            colvarFonteFinaciamento.IsPrimaryKey = false
            colvarFonteFinaciamento.IsForeignKey = false
            colvarFonteFinaciamento.IsReadOnly = false
            
            schema.Columns.Add(colvarFonteFinaciamento)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Columns 17 to 22 form the created, modified and deleted audit pairs. Each pair is a
            ' nullable DateTime plus a text of up to 250 characters.
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarModifiedBy)
            
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            ' DeletedOn is an ordinary nullable column here. No code in this class filters rows by
            ' it or sets it automatically.
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = false
            colvarDeletedOn.IsNullable = true
            colvarDeletedOn.IsPrimaryKey = false
            colvarDeletedOn.IsForeignKey = false
            colvarDeletedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarDeletedOn)
            
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = false
            colvarDeletedBy.IsNullable = true
            colvarDeletedBy.IsPrimaryKey = false
            colvarDeletedBy.IsForeignKey = false
            colvarDeletedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarDeletedBy)
            
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column 23 is the last column added, a text of up to 150 characters.
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 150
            colvarDescricao.AutoIncrement = false
            colvarDescricao.IsNullable = true
            colvarDescricao.IsPrimaryKey = false
            colvarDescricao.IsForeignKey = false
            colvarDescricao.IsReadOnly = false
            
            schema.Columns.Add(colvarDescricao)
            
            ' Assigned only after every column has been added, so any reader that finds BaseSchema
            ' set gets the complete list. The schema is then registered with the
            ' SubSonicProviderContabilidade provider under the table name, so queries built
            ' elsewhere can resolve the table by that name.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEFundosDisponiveis",schema)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a query over this table. Because it goes through Schema, the schema is built first
    ''' even when no instance exists yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
  
    ''' <summary>
    ''' Read with GetColumnValue(Of Integer) and no nullable step, because the column is declared
    ''' non-nullable. It is serialized as the XML attribute PK_POCEFundosDisponiveis.
    ''' </summary>
    <XmlAttribute("PK_POCEFundosDisponiveis")> 
    Public Property PK_POCEFundosDisponiveis() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_POCEFundosDisponiveis)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_POCEFundosDisponiveis, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the XML attribute Ano. A null year reads as 0, so a stored 0 and a null look
    ''' the same through this property; only AnoHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("Ano")> 
    Public Property Ano() As Integer
        Get
            ' Read as Integer? so a database null survives the read. For example, a null column
            ' gives resultAno with no value and the getter returns 0, while a stored 7 is returned
            ' as 7.
            Dim resultAno As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            if Not resultAno.HasValue then
            		return 0
            else
            		return resultAno.Value
            end if
        End Get
        Set(ByVal value As Integer)
            ' Accepts only non-null values; the column can be cleared only through AnoHasValue =
            ' False.
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Excluded from XML serialization, so serialized output carries only the coerced Ano value and
    ''' not whether it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.Ano) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so an existing value is kept. Setting True on a
            ' column holding 5 leaves 5, setting True on a null column stores 0, and setting False
            ' stores Nothing whatever was there.
            Dim currentAno As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            If Not value Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And Not currentAno.HasValue Then
                SetColumnValue(Columns.Ano, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' January amount. Like every month property, a null reads as 0. For example, a null column
    ''' gives ValorJaneiro = 0 and ValorJaneiroHasValue = False; after ValorJaneiro = 1250.75 the
    ''' getter returns 1250.75 and the flag reports True.
    ''' </summary>
    <XmlAttribute("ValorJaneiro")> 
    Public Property ValorJaneiro() As Double
        Get
            Dim resultValorJaneiro As Double? = GetColumnValue(Of Double?)(Columns.ValorJaneiro)
            if Not resultValorJaneiro.HasValue then
            		return 0
            else
            		return resultValorJaneiro.Value
            end if
        End Get
        Set(ByVal value As Double)
            ' The setter takes a plain Double. An XML round trip of a record with a null January
            ' therefore writes 0 back, and the null becomes a stored zero.
            SetColumnValue(Columns.ValorJaneiro, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Companion flag for January, excluded from XML. It follows the same read and set rules as
    ''' AnoHasValue.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorJaneiroHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorJaneiro) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorJaneiro As Double? = GetColumnValue(Of Double?)(Columns.ValorJaneiro)
            If Not value Then
                SetColumnValue(Columns.ValorJaneiro, Nothing)
            ElseIf value And Not currentValorJaneiro.HasValue Then
                ' Reached only when the flag is set True while the month is null, so the stored
                ' value becomes exactly 0.0.
                SetColumnValue(Columns.ValorJaneiro, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' February amount, column 3. On a row where only January was filled, this reads 0 and
    ''' ValorFevereiroHasValue reads False.
    ''' </summary>
    <XmlAttribute("ValorFevereiro")> 
    Public Property ValorFevereiro() As Double
        Get
            Dim resultValorFevereiro As Double? = GetColumnValue(Of Double?)(Columns.ValorFevereiro)
            if Not resultValorFevereiro.HasValue then
            		return 0
            else
            		return resultValorFevereiro.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorFevereiro, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorFevereiroHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorFevereiro) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorFevereiro As Double? = GetColumnValue(Of Double?)(Columns.ValorFevereiro)
            If Not value Then
                SetColumnValue(Columns.ValorFevereiro, Nothing)
            ElseIf value And Not currentValorFevereiro.HasValue Then
                SetColumnValue(Columns.ValorFevereiro, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' March amount, column 4, exposed under the XML attribute ValorMarco.
    ''' </summary>
    <XmlAttribute("ValorMarco")> 
    Public Property ValorMarco() As Double
        Get
            Dim resultValorMarco As Double? = GetColumnValue(Of Double?)(Columns.ValorMarco)
            if Not resultValorMarco.HasValue then
            		return 0
            else
            		return resultValorMarco.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorMarco, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorMarcoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorMarco) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorMarco As Double? = GetColumnValue(Of Double?)(Columns.ValorMarco)
            If Not value Then
                SetColumnValue(Columns.ValorMarco, Nothing)
            ElseIf value And Not currentValorMarco.HasValue Then
                SetColumnValue(Columns.ValorMarco, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' April amount, column 5. Values are Double, so a sum such as 0.1 + 0.2 is kept with binary
    ''' rounding rather than as exact cents.
    ''' </summary>
    <XmlAttribute("ValorAbril")> 
    Public Property ValorAbril() As Double
        Get
            Dim resultValorAbril As Double? = GetColumnValue(Of Double?)(Columns.ValorAbril)
            if Not resultValorAbril.HasValue then
            		return 0
            else
            		return resultValorAbril.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAbril, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorAbrilHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorAbril) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorAbril As Double? = GetColumnValue(Of Double?)(Columns.ValorAbril)
            If Not value Then
                SetColumnValue(Columns.ValorAbril, Nothing)
            ElseIf value And Not currentValorAbril.HasValue Then
                SetColumnValue(Columns.ValorAbril, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' May amount, column 6. The setter has no range check, so negative amounts are stored as
    ''' given.
    ''' </summary>
    <XmlAttribute("ValorMaio")> 
    Public Property ValorMaio() As Double
        Get
            Dim resultValorMaio As Double? = GetColumnValue(Of Double?)(Columns.ValorMaio)
            if Not resultValorMaio.HasValue then
            		return 0
            else
            		return resultValorMaio.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorMaio, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorMaioHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorMaio) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorMaio As Double? = GetColumnValue(Of Double?)(Columns.ValorMaio)
            If Not value Then
                SetColumnValue(Columns.ValorMaio, Nothing)
            ElseIf value And Not currentValorMaio.HasValue Then
                SetColumnValue(Columns.ValorMaio, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' June amount, column 7, with the same nullable Double handling as the other months.
    ''' </summary>
    <XmlAttribute("ValorJunho")> 
    Public Property ValorJunho() As Double
        Get
            Dim resultValorJunho As Double? = GetColumnValue(Of Double?)(Columns.ValorJunho)
            if Not resultValorJunho.HasValue then
            		return 0
            else
            		return resultValorJunho.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorJunho, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorJunhoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorJunho) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorJunho As Double? = GetColumnValue(Of Double?)(Columns.ValorJunho)
            If Not value Then
                SetColumnValue(Columns.ValorJunho, Nothing)
            ElseIf value And Not currentValorJunho.HasValue Then
                SetColumnValue(Columns.ValorJunho, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' July amount, column 8. Reading it never throws on null, because a missing value becomes 0.
    ''' </summary>
    <XmlAttribute("ValorJulho")> 
    Public Property ValorJulho() As Double
        Get
            Dim resultValorJulho As Double? = GetColumnValue(Of Double?)(Columns.ValorJulho)
            if Not resultValorJulho.HasValue then
            		return 0
            else
            		return resultValorJulho.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorJulho, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorJulhoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorJulho) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorJulho As Double? = GetColumnValue(Of Double?)(Columns.ValorJulho)
            If Not value Then
                SetColumnValue(Columns.ValorJulho, Nothing)
            ElseIf value And Not currentValorJulho.HasValue Then
                SetColumnValue(Columns.ValorJulho, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' August amount, column 9. A caller summing months through these properties counts every null
    ''' month as 0.
    ''' </summary>
    <XmlAttribute("ValorAgosto")> 
    Public Property ValorAgosto() As Double
        Get
            Dim resultValorAgosto As Double? = GetColumnValue(Of Double?)(Columns.ValorAgosto)
            if Not resultValorAgosto.HasValue then
            		return 0
            else
            		return resultValorAgosto.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAgosto, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorAgostoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorAgosto) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorAgosto As Double? = GetColumnValue(Of Double?)(Columns.ValorAgosto)
            If Not value Then
                SetColumnValue(Columns.ValorAgosto, Nothing)
            ElseIf value And Not currentValorAgosto.HasValue Then
                SetColumnValue(Columns.ValorAgosto, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' September amount, column 10.
    ''' </summary>
    <XmlAttribute("ValorSetembro")> 
    Public Property ValorSetembro() As Double
        Get
            Dim resultValorSetembro As Double? = GetColumnValue(Of Double?)(Columns.ValorSetembro)
            if Not resultValorSetembro.HasValue then
            		return 0
            else
            		return resultValorSetembro.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorSetembro, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorSetembroHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorSetembro) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorSetembro As Double? = GetColumnValue(Of Double?)(Columns.ValorSetembro)
            If Not value Then
                SetColumnValue(Columns.ValorSetembro, Nothing)
            ElseIf value And Not currentValorSetembro.HasValue Then
                SetColumnValue(Columns.ValorSetembro, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' October amount, column 11.
    ''' </summary>
    <XmlAttribute("ValorOutubro")> 
    Public Property ValorOutubro() As Double
        Get
            Dim resultValorOutubro As Double? = GetColumnValue(Of Double?)(Columns.ValorOutubro)
            if Not resultValorOutubro.HasValue then
            		return 0
            else
            		return resultValorOutubro.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorOutubro, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorOutubroHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorOutubro) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorOutubro As Double? = GetColumnValue(Of Double?)(Columns.ValorOutubro)
            If Not value Then
                SetColumnValue(Columns.ValorOutubro, Nothing)
            ElseIf value And Not currentValorOutubro.HasValue Then
                SetColumnValue(Columns.ValorOutubro, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' November amount, column 12.
    ''' </summary>
    <XmlAttribute("ValorNovembro")> 
    Public Property ValorNovembro() As Double
        Get
            Dim resultValorNovembro As Double? = GetColumnValue(Of Double?)(Columns.ValorNovembro)
            if Not resultValorNovembro.HasValue then
            		return 0
            else
            		return resultValorNovembro.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorNovembro, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorNovembroHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorNovembro) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorNovembro As Double? = GetColumnValue(Of Double?)(Columns.ValorNovembro)
            If Not value Then
                SetColumnValue(Columns.ValorNovembro, Nothing)
            ElseIf value And Not currentValorNovembro.HasValue Then
                SetColumnValue(Columns.ValorNovembro, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' December amount, column 13, the last month before Total.
    ''' </summary>
    <XmlAttribute("ValorDezembro")> 
    Public Property ValorDezembro() As Double
        Get
            Dim resultValorDezembro As Double? = GetColumnValue(Of Double?)(Columns.ValorDezembro)
            if Not resultValorDezembro.HasValue then
            		return 0
            else
            		return resultValorDezembro.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorDezembro, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorDezembroHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorDezembro) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentValorDezembro As Double? = GetColumnValue(Of Double?)(Columns.ValorDezembro)
            If Not value Then
                SetColumnValue(Columns.ValorDezembro, Nothing)
            ElseIf value And Not currentValorDezembro.HasValue Then
                SetColumnValue(Columns.ValorDezembro, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' Total, column 14, uses the same 0-for-null mapping. It is not recalculated when any month
    ''' property changes.
    ''' </summary>
    <XmlAttribute("Total")> 
    Public Property Total() As Double
        Get
            Dim resultTotal As Double? = GetColumnValue(Of Double?)(Columns.Total)
            if Not resultTotal.HasValue then
            		return 0
            else
            		return resultTotal.Value
            end if
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Total, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property TotalHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.Total) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentTotal As Double? = GetColumnValue(Of Double?)(Columns.Total)
            If Not value Then
                SetColumnValue(Columns.Total, Nothing)
            ElseIf value And Not currentTotal.HasValue Then
                SetColumnValue(Columns.Total, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' CodigoTipo reads 0 for null. A stored code 0 and a missing code can be told apart only
    ''' through CodigoTipoHasValue.
    ''' </summary>
    <XmlAttribute("CodigoTipo")> 
    Public Property CodigoTipo() As Integer
        Get
            Dim resultCodigoTipo As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoTipo)
            if Not resultCodigoTipo.HasValue then
            		return 0
            else
            		return resultCodigoTipo.Value
            end if
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodigoTipo, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CodigoTipoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.CodigoTipo) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentCodigoTipo As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoTipo)
            If Not value Then
                SetColumnValue(Columns.CodigoTipo, Nothing)
            ElseIf value And Not currentCodigoTipo.HasValue Then
                SetColumnValue(Columns.CodigoTipo, 0)
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' Text columns have no null mapping and no companion flag. The getter returns what
    ''' GetColumnValue(Of String) gives, and assigning Nothing is passed straight to SetColumnValue.
    ''' </summary>
    <XmlAttribute("FonteFinaciamento")> 
    Public Property FonteFinaciamento() As String
        Get
            Return GetColumnValue(Of String)(Columns.FonteFinaciamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.FonteFinaciamento, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Null dates read as 1 January 1900 rather than DateTime.MinValue. Code that checks for a
    ''' missing date through this property must compare against that exact value or use
    ''' CreatedOnHasValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> 
    Public Property CreatedOn() As DateTime
        Get
            Dim resultCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            if Not resultCreatedOn.HasValue then
            		return New System.DateTime(1900, 1, 1)
            else
            		return resultCreatedOn.Value
            end if
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not currentCreatedOn.HasValue Then
                ' Setting the flag True on a null CreatedOn stores 1 January 1900, the same value
                ' the getter already shows for null. The reading does not change, but
                ' CreatedOnHasValue now reports True.
                SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
            End If 
        End Set
    End Property
    	  
    ''' <summary>
    ''' Text of up to 250 characters; this property does not trim longer values.
    ''' </summary>
    <XmlAttribute("CreatedBy")> 
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Same null-to-1900 mapping as CreatedOn. Insert and Update always pass a DateTime for it, so
    ''' neither leaves this column null.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> 
    Public Property ModifiedOn() As DateTime
        Get
            Dim resultModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            if Not resultModifiedOn.HasValue then
            		return New System.DateTime(1900, 1, 1)
            else
            		return resultModifiedOn.Value
            end if
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not currentModifiedOn.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
            End If 
        End Set
    End Property
    	  
    <XmlAttribute("ModifiedBy")> 
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Same null-to-1900 mapping as CreatedOn. Insert takes a non-nullable DateTime for it, so
    ''' every row inserted that way gets a deletion date. To keep the column null, set
    ''' DeletedOnHasValue = False on an instance before calling Save.
    ''' </summary>
    <XmlAttribute("DeletedOn")> 
    Public Property DeletedOn() As DateTime
        Get
            Dim resultDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            if Not resultDeletedOn.HasValue then
            		return New System.DateTime(1900, 1, 1)
            else
            		return resultDeletedOn.Value
            end if
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Flag for DeletedOn, excluded from XML. Setting it False is the only way through this class
    ''' to store a null deletion date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim currentDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not currentDeletedOn.HasValue Then
                SetColumnValue(Columns.DeletedOn, New System.DateTime(1900, 1, 1))
            End If 
        End Set
    End Property
    	  
    <XmlAttribute("DeletedBy")> 
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Description text of up to 150 characters, returned without null mapping like the other text
    ''' columns.
    ''' </summary>
    <XmlAttribute("Descricao")> 
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
      
#End Region


#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column accessor returns the schema column at a fixed position, and that position
    ''' must match the order of the Add calls in GetTableSchema. The key was added first, so it is
    ''' at 0. Reading any accessor builds the schema first through Schema.
    ''' </summary>
    Public Shared ReadOnly Property PK_POCEFundosDisponiveisColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorJaneiroColumn() As TableSchema.TableColumn
        Get
            ' ValorJaneiro is the third column added, after the key and Ano, hence index 2. The
            ' months continue one per index up to ValorDezembro at 13.
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorFevereiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorMarcoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorAbrilColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorMaioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorJunhoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorJulhoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorAgostoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorSetembroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorOutubroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorNovembroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorDezembroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property
    
    Public Shared ReadOnly Property TotalColumn() As TableSchema.TableColumn
        Get
            ' Total follows the twelve months starting at 2, so 2 + 12 gives index 14.
            Return Schema.Columns(14)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodigoTipoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property
    
    Public Shared ReadOnly Property FonteFinaciamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 16 comes after Total at 14 and CodigoTipo at 15.
            Return Schema.Columns(16)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property
    
    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            ' Descricao is the last of 24 columns added, so it is at 23. A column appended after
            ' it would take 24 without changing these indexes.
            Return Schema.Columns(23)
        End Get
    End Property
    
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings, so property code and callers refer to columns
    ''' without repeating literals. Each value must equal the ColumnName set in GetTableSchema,
    ''' because GetColumnValue and SetColumnValue look columns up by these strings.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, which this field
        ''' provides.
        ''' </summary>
        Dim x as Integer
        
        
        
        ''' <summary>
        ''' The string must match the schema entry exactly; for example, Columns.Ano holds "Ano"
        ''' because the column was named "Ano" in GetTableSchema.
        ''' </summary>
        Public Shared PK_POCEFundosDisponiveis As String = "PK_POCEFundosDisponiveis"
        Public Shared Ano As String = "Ano"
        Public Shared ValorJaneiro As String = "ValorJaneiro"
        Public Shared ValorFevereiro As String = "ValorFevereiro"
        Public Shared ValorMarco As String = "ValorMarco"
        Public Shared ValorAbril As String = "ValorAbril"
        Public Shared ValorMaio As String = "ValorMaio"
        Public Shared ValorJunho As String = "ValorJunho"
        Public Shared ValorJulho As String = "ValorJulho"
        Public Shared ValorAgosto As String = "ValorAgosto"
        Public Shared ValorSetembro As String = "ValorSetembro"
        Public Shared ValorOutubro As String = "ValorOutubro"
        Public Shared ValorNovembro As String = "ValorNovembro"
        Public Shared ValorDezembro As String = "ValorDezembro"
        Public Shared Total As String = "Total"
        Public Shared CodigoTipo As String = "CodigoTipo"
        Public Shared FonteFinaciamento As String = "FonteFinaciamento"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared Descricao As String = "Descricao"
        
        
    End Structure
#End Region
#Region "Shared Methods"
    
    ''' <summary>
    ''' Creates and saves a new row from one value per non-key column. The key is left out because
    ''' the database generates it. Every numeric and date argument is non-nullable, so a row
    ''' inserted this way has values in all those columns, while the string arguments may be
    ''' Nothing.
    ''' </summary>
    Public Shared Sub Insert(varAno As Integer, varValorJaneiro As Double, varValorFevereiro As Double, varValorMarco As Double, varValorAbril As Double, varValorMaio As Double, varValorJunho As Double, varValorJulho As Double, varValorAgosto As Double, varValorSetembro As Double, varValorOutubro As Double, varValorNovembro As Double, varValorDezembro As Double, varTotal As Double, varCodigoTipo As Integer, varFonteFinaciamento As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String, varDescricao As String)
        ' The parameterless constructor applies defaults and marks the item new, so the Save below
        ' performs an insert.
        Dim item As New D_POCEFundosDisponiveis()
        
        ' Each assignment goes through the typed property, so the value lands in the column named
        ' in the Columns structure. No assignment depends on another, so their order has no
        ' effect.
        item.Ano = varAno
        
        item.ValorJaneiro = varValorJaneiro
        
        item.ValorFevereiro = varValorFevereiro
        
        item.ValorMarco = varValorMarco
        
        item.ValorAbril = varValorAbril
        
        item.ValorMaio = varValorMaio
        
        item.ValorJunho = varValorJunho
        
        item.ValorJulho = varValorJulho
        
        item.ValorAgosto = varValorAgosto
        
        item.ValorSetembro = varValorSetembro
        
        item.ValorOutubro = varValorOutubro
        
        item.ValorNovembro = varValorNovembro
        
        item.ValorDezembro = varValorDezembro
        
        ' Total is saved as given, without any check against the sum of the months.
        item.Total = varTotal
        
        item.CodigoTipo = varCodigoTipo
        
        ' The funding-source text is limited to 50 characters by the schema.
        item.FonteFinaciamento = varFonteFinaciamento
        
        ' Audit values are taken from the caller as given. A caller passing New DateTime(1900, 1,
        ' 1) stores that date, and it reads back the same way a null would.
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        item.Descricao = varDescricao
        
        ' Chooses the name passed to Save. Inside a web request, it is the name of the user on
        ' HttpContext.Current; outside one, it is the name of the thread's current principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        else
            ' A caller without a web context, such as a console or service process, reaches this
            ' branch and saves under whatever identity name its thread principal holds.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Overwrites the row whose key is varPK_POCEFundosDisponiveis with the supplied values. The
    ''' row is not read first, so every column, including the audit ones, is replaced by the
    ''' arguments. A caller changing a single month must still pass the current values of all the
    ''' others.
    ''' </summary>
    Public Shared Sub Update(varPK_POCEFundosDisponiveis As Integer, varAno As Integer, varValorJaneiro As Double, varValorFevereiro As Double, varValorMarco As Double, varValorAbril As Double, varValorMaio As Double, varValorJunho As Double, varValorJulho As Double, varValorAgosto As Double, varValorSetembro As Double, varValorOutubro As Double, varValorNovembro As Double, varValorDezembro As Double, varTotal As Double, varCodigoTipo As Integer, varFonteFinaciamento As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String, varDescricao As String)
        ' Built with the parameterless constructor, as in Insert, which marks the item new; the
        ' IsNew assignment below reverses that.
        Dim item As New D_POCEFundosDisponiveis()
        
        ' The key identifies the row to change and is the only input Insert does not take.
        item.PK_POCEFundosDisponiveis = varPK_POCEFundosDisponiveis
        
        item.Ano = varAno
        
        item.ValorJaneiro = varValorJaneiro
        
        item.ValorFevereiro = varValorFevereiro
        
        item.ValorMarco = varValorMarco
        
        item.ValorAbril = varValorAbril
        
        item.ValorMaio = varValorMaio
        
        item.ValorJunho = varValorJunho
        
        item.ValorJulho = varValorJulho
        
        item.ValorAgosto = varValorAgosto
        
        item.ValorSetembro = varValorSetembro
        
        item.ValorOutubro = varValorOutubro
        
        item.ValorNovembro = varValorNovembro
        
        item.ValorDezembro = varValorDezembro
        
        item.Total = varTotal
        
        item.CodigoTipo = varCodigoTipo
        
        item.FonteFinaciamento = varFonteFinaciamento
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        item.Descricao = varDescricao
        
        ' Clearing IsNew makes Save issue an update keyed on PK_POCEFundosDisponiveis instead of
        ' an insert. Without this line the same call would try to insert a new row.
        item.IsNew = False
        
        ' Uses the same choice of user name as Insert, so both paths pass the identity to Save in
        ' the same way.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region

End Class
End Namespace
