Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
#Region " Schema "
'''<summary>
''' ActiveRecord class which wraps the D_Escola table.
'''</summary>
<Serializable()> _
Public Class D_Escola
    Inherits ActiveRecord(Of D_Escola)
    
    #Region " .ctors and Default Settings "
    
    ''' <summary>
    ''' Creates an unsaved row with the class-level defaults. MarkNew makes the next Save an insert.
    ''' PK_Escola is left unset because the database fills it.
    ''' </summary>
    Public Sub New()
    
        ' The table definition must exist before defaults or values are set, since both go through
        ' its column list.
        SetSQLProps()
        ' InitSetDefaults is called here instead of SetDefaults directly, so this constructor, the
        ' keyID constructor and the column-value constructor share one entry point. A change to
        ' how the class-level defaults are applied then reaches all three at once.
        InitSetDefaults()
        ' Marked new after the defaults are applied, so Save inserts rather than updates.
        MarkNew()
    
    End Sub
    
    ''' <summary>
    ''' False skips defaults entirely: columns start empty and the object is only marked new. True
    ''' takes defaults from the database definition instead of the class-level ones used by the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
    
        ' SetSQLProps runs whichever branch follows. ForceDefaults, MarkNew and any later Save all
        ' work through the shared column list that the first call builds.
        SetSQLProps()
        ' With useDatabaseDefaults False, neither SetDefaults nor ForceDefaults runs. Each column
        ' keeps whatever the base class starts it with until a property setter writes it.
        If useDatabaseDefaults Then
            ' Replaces the class-level defaults with database defaults. This path never calls
            ' InitSetDefaults.
            ForceDefaults()
        End If
        ' MarkNew is reached on both branches. An object from this constructor therefore saves as
        ' an insert unless IsNew is later set to False, as Update does.
        MarkNew()
    
    End Sub
    
    ''' <summary>
    ''' The single place where class-level defaults are applied. The parameterless, key and
    ''' parameter constructors all call it.
    ''' </summary>
    Private Sub InitSetDefaults()
    
        ' GetTableSchema gives no column a default value of its own. Whatever SetDefaults writes
        ' therefore comes from the ActiveRecord base class and not from any list in this class.
        SetDefaults()
    
    End Sub
    
    ''' <summary>
    ''' Loads the row whose PK_Escola equals keyID. Defaults are applied first and the loaded values
    ''' then take their place.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
    
        ' keyID is typed Object, so the value is handed on to LoadByKey unchecked. PK_Escola
        ' serves as the key because it is the only column built with IsPrimaryKey set, so no
        ' column name has to be given.
        SetSQLProps()
        ' Unlike the two constructors above, this one never calls MarkNew. Whether the object
        ' counts as new once loading is done is left entirely to LoadByKey.
        InitSetDefaults()
        ' Runs after SetSQLProps, since loading needs the column list to map the row.
        LoadByKey(keyID)
    
    End Sub

    ''' <summary>
    ''' Loads by the value of one column. columnName should be one of the Columns names, for example
    ''' Columns.CodigoEscola, so it matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
    
        ' The schema is built first, so columnName can be matched against the registered column
        ' list before LoadByParam runs.
        SetSQLProps()
        ' As in the keyID constructor, there is no MarkNew call. The new or loaded state after the
        ' lookup depends only on LoadByParam.
        InitSetDefaults()
        ' The object holds a single row, so a lookup on a column whose values repeat, such as
        ' FK_DRE, cannot bring back every match. CreateQuery is the route for reading several
        ' rows.
        LoadByParam(columnName, columnValue)
    
    End Sub
    
    #End Region
    
    #Region " Schema and Query Accessor  "
    
    ''' <summary>
    ''' Shared, so the table definition it builds is the single one all D_Escola objects use.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
    
        ' The once-only guard lives in GetTableSchema. SetSQLProps can therefore be called from
        ' every constructor and from Schema without rebuilding the column list each time.
        GetTableSchema()
    
    End Sub
    
    ''' <summary>
    ''' Entry point to the table definition. Reading it builds the schema on first use, so callers
    ''' need no constructor call beforehand.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema stays Nothing until GetTableSchema has run once.
            If BaseSchema Is Nothing Then
                ' A read of Schema before any D_Escola has been constructed, for example from
                ' CreateQuery or a typed column accessor, takes this branch and builds the
                ' definition here.
                SetSQLProps()
            End If
            ' BaseSchema is the base-class field that GetTableSchema fills with the table it
            ' built. The object returned here is the same one registered with the provider, so
            ' every caller shares one column list.
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' The body runs only while IsSchemaInitialized is false. Each constructor calls it, so after
    ''' the first build the later calls do nothing.
    ''' </summary>
    Private Shared Sub GetTableSchema()
    
        ' IsSchemaInitialized comes from the base class and is not assigned anywhere in this file.
        ' Everything up to End If is one build: create the table, add the 53 columns in a fixed
        ' order, publish the result through BaseSchema and register it with the provider.
        If Not IsSchemaInitialized Then
    
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_Escola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The provider named when the table is created must be the same one the schema is
            ' registered with at the end. Otherwise queries go to a provider that holds no
            ' D_Escola schema.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' The table is addressed as dbo.D_Escola.
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Column order matters. The Typed Columns accessors read Schema.Columns by position,
            ' so PK_Escola must stay at index 0 and CodigoDGT at 52. Adding a column anywhere but
            ' after CodigoDGT shifts every index behind it and makes those accessors return the
            ' wrong column.
            colvarPKEscola.ColumnName = "PK_Escola"
            ' Int32 matches the Integer type of the PK_Escola property and of Update's
            ' varPK_Escola argument. Changing the key's type means changing all three together.
            colvarPKEscola.DataType = DbType.Int32
            ' MaxLength is 0 for every Int32, DateTime and Boolean column in this table. Only the
            ' AnsiString columns declare a real length.
            colvarPKEscola.MaxLength = 0
            ' The database generates the key, so Insert never assigns it and Update must supply it
            ' to find the row.
            colvarPKEscola.AutoIncrement = true
            ' This is the only column declared NOT NULL. Every other column accepts NULL, which is
            ' why their accessors report a fallback value for NULL and come with a HasValue
            ' companion.
            colvarPKEscola.IsNullable = false
            ' PK_Escola is the only column with IsPrimaryKey true. That is what lets the keyID
            ' constructor pass a bare value to LoadByKey without naming a column.
            colvarPKEscola.IsPrimaryKey = true
            ' IsForeignKey is false on all 53 columns, this one included, so the schema built here
            ' records no relations at all.
            colvarPKEscola.IsForeignKey = false
            ' IsReadOnly is false for every column, this generated key included, so the schema
            ' marks no column as read-only.
            colvarPKEscola.IsReadOnly = false
            
            ' First Add, which puts PK_Escola at index 0, the position PK_EscolaColumn reads.
            schema.Columns.Add(colvarPKEscola)
            
            ' Second column, index 1, which IDDaEscolaColumn returns.
            Dim colvarIDDaEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' IDDaEscola is an ordinary nullable integer column, apart from the generated key
            ' PK_Escola. Loading a row by it goes through the column-value constructor with
            ' Columns.IDDaEscola.
            colvarIDDaEscola.ColumnName = "IDDaEscola"
            ' Nullable Int32. The IDDaEscola accessor reports NULL as 0.
            colvarIDDaEscola.DataType = DbType.Int32
            colvarIDDaEscola.MaxLength = 0
            colvarIDDaEscola.AutoIncrement = false
            colvarIDDaEscola.IsNullable = true
            colvarIDDaEscola.IsPrimaryKey = false
            colvarIDDaEscola.IsForeignKey = false
            colvarIDDaEscola.IsReadOnly = false
            
            ' Added second, so IDDaEscolaColumn must keep reading index 1 while this Add keeps its
            ' place.
            schema.Columns.Add(colvarIDDaEscola)
            
            ' Index 2, which FK_EscolaMISIColumn returns. It is a nullable Int32, so its property
            ' pairs with FK_EscolaMISIHasValue.
            Dim colvarFKEscolaMISI As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKEscolaMISI.ColumnName = "FK_EscolaMISI"
            colvarFKEscolaMISI.DataType = DbType.Int32
            colvarFKEscolaMISI.MaxLength = 0
            colvarFKEscolaMISI.AutoIncrement = false
            colvarFKEscolaMISI.IsNullable = true
            colvarFKEscolaMISI.IsPrimaryKey = false
            ' Like every FK_ column in this table, it is declared as a plain integer with
            ' IsForeignKey = false, so the schema records no relation to another table.
            colvarFKEscolaMISI.IsForeignKey = false
            colvarFKEscolaMISI.IsReadOnly = false
            
            schema.Columns.Add(colvarFKEscolaMISI)
            
            ' Index 3, which CodigoEscolaColumn returns. Being text, its property has no HasValue
            ' companion and no fallback value.
            Dim colvarCodigoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoEscola.ColumnName = "CodigoEscola"
            ' AnsiString is the non-Unicode string type, so this and the other text columns hold
            ' code-page characters rather than Unicode text.
            colvarCodigoEscola.DataType = DbType.AnsiString
            ' At most 50 characters. The same limit applies to the codes, phone numbers, Email and
            ' audit user names below.
            colvarCodigoEscola.MaxLength = 50
            colvarCodigoEscola.AutoIncrement = false
            colvarCodigoEscola.IsNullable = true
            colvarCodigoEscola.IsPrimaryKey = false
            colvarCodigoEscola.IsForeignKey = false
            colvarCodigoEscola.IsReadOnly = false
            
            ' The ColumnName set above must equal Columns.CodigoEscola exactly, because the
            ' CodigoEscola property and LoadByParam find the column by that string.
            schema.Columns.Add(colvarCodigoEscola)
            
            ' Index 4, which NomeEscolaColumn returns. It is one of the 255-character text
            ' columns.
            Dim colvarNomeEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeEscola.ColumnName = "NomeEscola"
            colvarNomeEscola.DataType = DbType.AnsiString
            ' 255 characters, the width used for the name, address and print columns.
            colvarNomeEscola.MaxLength = 255
            colvarNomeEscola.AutoIncrement = false
            colvarNomeEscola.IsNullable = true
            colvarNomeEscola.IsPrimaryKey = false
            colvarNomeEscola.IsForeignKey = false
            colvarNomeEscola.IsReadOnly = false
            
            schema.Columns.Add(colvarNomeEscola)
            
            ' Index 5, which CodClienteColumn returns. Because it is text of up to 50 characters,
            ' a numeric-looking client code such as 00123 keeps its leading zeros.
            Dim colvarCodCliente As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodCliente.ColumnName = "CodCliente"
            colvarCodCliente.DataType = DbType.AnsiString
            colvarCodCliente.MaxLength = 50
            colvarCodCliente.AutoIncrement = false
            colvarCodCliente.IsNullable = true
            colvarCodCliente.IsPrimaryKey = false
            colvarCodCliente.IsForeignKey = false
            colvarCodCliente.IsReadOnly = false
            
            schema.Columns.Add(colvarCodCliente)
            
            ' Index 6, which FK_DREColumn returns. It is a nullable Int32 with FK_DREHasValue as
            ' its companion.
            Dim colvarFKDRE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKDRE.ColumnName = "FK_DRE"
            colvarFKDRE.DataType = DbType.Int32
            colvarFKDRE.MaxLength = 0
            colvarFKDRE.AutoIncrement = false
            colvarFKDRE.IsNullable = true
            colvarFKDRE.IsPrimaryKey = false
            colvarFKDRE.IsForeignKey = false
            colvarFKDRE.IsReadOnly = false
            
            schema.Columns.Add(colvarFKDRE)
            
            ' Index 7, which FK_CAEColumn returns. It is a nullable Int32 with FK_CAEHasValue as
            ' its companion.
            Dim colvarFKCAE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKCAE.ColumnName = "FK_CAE"
            colvarFKCAE.DataType = DbType.Int32
            colvarFKCAE.MaxLength = 0
            colvarFKCAE.AutoIncrement = false
            colvarFKCAE.IsNullable = true
            colvarFKCAE.IsPrimaryKey = false
            colvarFKCAE.IsForeignKey = false
            colvarFKCAE.IsReadOnly = false
            
            schema.Columns.Add(colvarFKCAE)
            
            ' Index 8, which MoradaColumn returns. The whole address is a single 255-character
            ' text column.
            Dim colvarMorada As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarMorada.ColumnName = "Morada"
            colvarMorada.DataType = DbType.AnsiString
            colvarMorada.MaxLength = 255
            colvarMorada.AutoIncrement = false
            colvarMorada.IsNullable = true
            colvarMorada.IsPrimaryKey = false
            colvarMorada.IsForeignKey = false
            colvarMorada.IsReadOnly = false
            
            schema.Columns.Add(colvarMorada)
            
            ' Index 9, which FK_CodigoPostalColumn returns. It holds an integer link, not
            ' postal-code text, so its property returns a number, with 0 standing in for NULL.
            Dim colvarFKCodigoPostal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKCodigoPostal.ColumnName = "FK_CodigoPostal"
            colvarFKCodigoPostal.DataType = DbType.Int32
            colvarFKCodigoPostal.MaxLength = 0
            colvarFKCodigoPostal.AutoIncrement = false
            colvarFKCodigoPostal.IsNullable = true
            colvarFKCodigoPostal.IsPrimaryKey = false
            colvarFKCodigoPostal.IsForeignKey = false
            colvarFKCodigoPostal.IsReadOnly = false
            
            schema.Columns.Add(colvarFKCodigoPostal)
            
            ' Index 10, which TelefoneColumn returns. Telefone, Telemovel and Fax are all text of
            ' up to 50 characters, so a leading + or 0 is kept as typed.
            Dim colvarTelefone As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTelefone.ColumnName = "Telefone"
            colvarTelefone.DataType = DbType.AnsiString
            colvarTelefone.MaxLength = 50
            colvarTelefone.AutoIncrement = false
            colvarTelefone.IsNullable = true
            colvarTelefone.IsPrimaryKey = false
            colvarTelefone.IsForeignKey = false
            colvarTelefone.IsReadOnly = false
            
            schema.Columns.Add(colvarTelefone)
            
            ' Index 11, which TelemovelColumn returns.
            Dim colvarTelemovel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTelemovel.ColumnName = "Telemovel"
            colvarTelemovel.DataType = DbType.AnsiString
            colvarTelemovel.MaxLength = 50
            colvarTelemovel.AutoIncrement = false
            colvarTelemovel.IsNullable = true
            colvarTelemovel.IsPrimaryKey = false
            colvarTelemovel.IsForeignKey = false
            colvarTelemovel.IsReadOnly = false
            
            schema.Columns.Add(colvarTelemovel)
            
            ' Index 12, which FaxColumn returns.
            Dim colvarFax As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFax.ColumnName = "Fax"
            colvarFax.DataType = DbType.AnsiString
            colvarFax.MaxLength = 50
            colvarFax.AutoIncrement = false
            colvarFax.IsNullable = true
            colvarFax.IsPrimaryKey = false
            colvarFax.IsForeignKey = false
            colvarFax.IsReadOnly = false
            
            schema.Columns.Add(colvarFax)
            
            ' Index 13, which EmailColumn returns. It has the same 50-character limit as the phone
            ' columns, shorter than the 255 used for names.
            Dim colvarEmail As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEmail.ColumnName = "Email"
            colvarEmail.DataType = DbType.AnsiString
            colvarEmail.MaxLength = 50
            colvarEmail.AutoIncrement = false
            colvarEmail.IsNullable = true
            colvarEmail.IsPrimaryKey = false
            colvarEmail.IsForeignKey = false
            colvarEmail.IsReadOnly = false
            
            schema.Columns.Add(colvarEmail)
            
            ' Index 14, which PortariaEscolaColumn returns. This 50-character text is stored apart
            ' from its date, DataPortaria, and its note, ObsPortaria.
            Dim colvarPortariaEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPortariaEscola.ColumnName = "PortariaEscola"
            colvarPortariaEscola.DataType = DbType.AnsiString
            colvarPortariaEscola.MaxLength = 50
            colvarPortariaEscola.AutoIncrement = false
            colvarPortariaEscola.IsNullable = true
            colvarPortariaEscola.IsPrimaryKey = false
            colvarPortariaEscola.IsForeignKey = false
            colvarPortariaEscola.IsReadOnly = false
            
            schema.Columns.Add(colvarPortariaEscola)
            
            ' Index 15, which DataPortariaColumn returns. It is the first DateTime column in the
            ' table.
            Dim colvarDataPortaria As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDataPortaria.ColumnName = "DataPortaria"
            ' DateTime columns are nullable. Their accessors report NULL as 1900-01-01.
            colvarDataPortaria.DataType = DbType.DateTime
            colvarDataPortaria.MaxLength = 0
            colvarDataPortaria.AutoIncrement = false
            colvarDataPortaria.IsNullable = true
            colvarDataPortaria.IsPrimaryKey = false
            colvarDataPortaria.IsForeignKey = false
            colvarDataPortaria.IsReadOnly = false
            
            schema.Columns.Add(colvarDataPortaria)
            
            ' Index 16, which ObsPortariaColumn returns. It is 255-character free text.
            Dim colvarObsPortaria As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarObsPortaria.ColumnName = "ObsPortaria"
            colvarObsPortaria.DataType = DbType.AnsiString
            colvarObsPortaria.MaxLength = 255
            colvarObsPortaria.AutoIncrement = false
            colvarObsPortaria.IsNullable = true
            colvarObsPortaria.IsPrimaryKey = false
            colvarObsPortaria.IsForeignKey = false
            colvarObsPortaria.IsReadOnly = false
            
            schema.Columns.Add(colvarObsPortaria)
            
            ' Index 17, which FK_DistritoColumn returns.
            Dim colvarFKDistrito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKDistrito.ColumnName = "FK_Distrito"
            colvarFKDistrito.DataType = DbType.Int32
            colvarFKDistrito.MaxLength = 0
            colvarFKDistrito.AutoIncrement = false
            colvarFKDistrito.IsNullable = true
            colvarFKDistrito.IsPrimaryKey = false
            colvarFKDistrito.IsForeignKey = false
            colvarFKDistrito.IsReadOnly = false
            
            schema.Columns.Add(colvarFKDistrito)
            
            ' Index 18, which FK_ConcelhoColumn returns.
            Dim colvarFKConcelho As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKConcelho.ColumnName = "FK_Concelho"
            colvarFKConcelho.DataType = DbType.Int32
            colvarFKConcelho.MaxLength = 0
            colvarFKConcelho.AutoIncrement = false
            colvarFKConcelho.IsNullable = true
            colvarFKConcelho.IsPrimaryKey = false
            colvarFKConcelho.IsForeignKey = false
            colvarFKConcelho.IsReadOnly = false
            
            schema.Columns.Add(colvarFKConcelho)
            
            ' Index 19, which FK_FreguesiaColumn returns.
            Dim colvarFKFreguesia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKFreguesia.ColumnName = "FK_Freguesia"
            colvarFKFreguesia.DataType = DbType.Int32
            colvarFKFreguesia.MaxLength = 0
            colvarFKFreguesia.AutoIncrement = false
            colvarFKFreguesia.IsNullable = true
            colvarFKFreguesia.IsPrimaryKey = false
            colvarFKFreguesia.IsForeignKey = false
            colvarFKFreguesia.IsReadOnly = false
            
            schema.Columns.Add(colvarFKFreguesia)
            
            ' Index 20, which FK_OrgaoGestaoColumn returns. Its name and sex values follow as
            ' separate text columns at indexes 21 and 22.
            Dim colvarFKOrgaoGestao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKOrgaoGestao.ColumnName = "FK_OrgaoGestao"
            colvarFKOrgaoGestao.DataType = DbType.Int32
            colvarFKOrgaoGestao.MaxLength = 0
            colvarFKOrgaoGestao.AutoIncrement = false
            colvarFKOrgaoGestao.IsNullable = true
            colvarFKOrgaoGestao.IsPrimaryKey = false
            colvarFKOrgaoGestao.IsForeignKey = false
            colvarFKOrgaoGestao.IsReadOnly = false
            
            schema.Columns.Add(colvarFKOrgaoGestao)
            
            ' Index 21, which NomeOrgaoGestaoColumn returns.
            Dim colvarNomeOrgaoGestao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeOrgaoGestao.ColumnName = "NomeOrgaoGestao"
            colvarNomeOrgaoGestao.DataType = DbType.AnsiString
            colvarNomeOrgaoGestao.MaxLength = 255
            colvarNomeOrgaoGestao.AutoIncrement = false
            colvarNomeOrgaoGestao.IsNullable = true
            colvarNomeOrgaoGestao.IsPrimaryKey = false
            colvarNomeOrgaoGestao.IsForeignKey = false
            colvarNomeOrgaoGestao.IsReadOnly = false
            
            schema.Columns.Add(colvarNomeOrgaoGestao)
            
            ' Index 22, which SexoOrgaoGestaoColumn returns.
            Dim colvarSexoOrgaoGestao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSexoOrgaoGestao.ColumnName = "SexoOrgaoGestao"
            colvarSexoOrgaoGestao.DataType = DbType.AnsiString
            ' At most two characters, the same as SexoServicosAdm.
            colvarSexoOrgaoGestao.MaxLength = 2
            colvarSexoOrgaoGestao.AutoIncrement = false
            colvarSexoOrgaoGestao.IsNullable = true
            colvarSexoOrgaoGestao.IsPrimaryKey = false
            colvarSexoOrgaoGestao.IsForeignKey = false
            colvarSexoOrgaoGestao.IsReadOnly = false
            
            schema.Columns.Add(colvarSexoOrgaoGestao)
            
            ' Index 23, which FK_ServicosAdmColumn returns. Indexes 23 to 25 repeat the link, name
            ' and two-character layout of the FK_OrgaoGestao group.
            Dim colvarFKServicosAdm As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKServicosAdm.ColumnName = "FK_ServicosAdm"
            colvarFKServicosAdm.DataType = DbType.Int32
            colvarFKServicosAdm.MaxLength = 0
            colvarFKServicosAdm.AutoIncrement = false
            colvarFKServicosAdm.IsNullable = true
            colvarFKServicosAdm.IsPrimaryKey = false
            colvarFKServicosAdm.IsForeignKey = false
            colvarFKServicosAdm.IsReadOnly = false
            
            schema.Columns.Add(colvarFKServicosAdm)
            
            ' Index 24, which NomeServicosAdmColumn returns.
            Dim colvarNomeServicosAdm As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeServicosAdm.ColumnName = "NomeServicosAdm"
            colvarNomeServicosAdm.DataType = DbType.AnsiString
            colvarNomeServicosAdm.MaxLength = 255
            colvarNomeServicosAdm.AutoIncrement = false
            colvarNomeServicosAdm.IsNullable = true
            colvarNomeServicosAdm.IsPrimaryKey = false
            colvarNomeServicosAdm.IsForeignKey = false
            colvarNomeServicosAdm.IsReadOnly = false
            
            schema.Columns.Add(colvarNomeServicosAdm)
            
            ' Index 25, which SexoServicosAdmColumn returns.
            Dim colvarSexoServicosAdm As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSexoServicosAdm.ColumnName = "SexoServicosAdm"
            colvarSexoServicosAdm.DataType = DbType.AnsiString
            colvarSexoServicosAdm.MaxLength = 2
            colvarSexoServicosAdm.AutoIncrement = false
            colvarSexoServicosAdm.IsNullable = true
            colvarSexoServicosAdm.IsPrimaryKey = false
            colvarSexoServicosAdm.IsForeignKey = false
            colvarSexoServicosAdm.IsReadOnly = false
            
            schema.Columns.Add(colvarSexoServicosAdm)
            
            ' Index 26, which NIFColumn returns.
            Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNIF.ColumnName = "NIF"
            ' NIF is Int32, so values up to 2,147,483,647 fit. As a number it keeps no leading
            ' zeros, and NULL reads back as 0.
            colvarNIF.DataType = DbType.Int32
            colvarNIF.MaxLength = 0
            colvarNIF.AutoIncrement = false
            colvarNIF.IsNullable = true
            colvarNIF.IsPrimaryKey = false
            colvarNIF.IsForeignKey = false
            colvarNIF.IsReadOnly = false
            
            schema.Columns.Add(colvarNIF)
            
            ' Index 27, which NIBColumn returns.
            Dim colvarNIB As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNIB.ColumnName = "NIB"
            ' NIB is stored as text of up to 50 characters, so leading zeros are kept, unlike NIF.
            colvarNIB.DataType = DbType.AnsiString
            colvarNIB.MaxLength = 50
            colvarNIB.AutoIncrement = false
            colvarNIB.IsNullable = true
            colvarNIB.IsPrimaryKey = false
            colvarNIB.IsForeignKey = false
            colvarNIB.IsReadOnly = false
            
            schema.Columns.Add(colvarNIB)
            
            ' Index 28, which FK_NaturezaColumn returns.
            Dim colvarFKNatureza As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKNatureza.ColumnName = "FK_Natureza"
            colvarFKNatureza.DataType = DbType.Int32
            colvarFKNatureza.MaxLength = 0
            colvarFKNatureza.AutoIncrement = false
            colvarFKNatureza.IsNullable = true
            colvarFKNatureza.IsPrimaryKey = false
            colvarFKNatureza.IsForeignKey = false
            colvarFKNatureza.IsReadOnly = false
            
            schema.Columns.Add(colvarFKNatureza)
            
            ' Index 29, which NumAlvaraColumn returns. It is 50-character text, so letters and
            ' separators in the number are kept.
            Dim colvarNumAlvara As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNumAlvara.ColumnName = "NumAlvara"
            colvarNumAlvara.DataType = DbType.AnsiString
            colvarNumAlvara.MaxLength = 50
            colvarNumAlvara.AutoIncrement = false
            colvarNumAlvara.IsNullable = true
            colvarNumAlvara.IsPrimaryKey = false
            colvarNumAlvara.IsForeignKey = false
            colvarNumAlvara.IsReadOnly = false
            
            schema.Columns.Add(colvarNumAlvara)
            
            ' Index 30, which InicioActividadeColumn returns. It is a nullable DateTime handled
            ' the same way as DataPortaria.
            Dim colvarInicioActividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarInicioActividade.ColumnName = "InicioActividade"
            colvarInicioActividade.DataType = DbType.DateTime
            colvarInicioActividade.MaxLength = 0
            colvarInicioActividade.AutoIncrement = false
            colvarInicioActividade.IsNullable = true
            colvarInicioActividade.IsPrimaryKey = false
            colvarInicioActividade.IsForeignKey = false
            colvarInicioActividade.IsReadOnly = false
            
            schema.Columns.Add(colvarInicioActividade)
            
            ' Index 31, which NomeImpressaoColumn returns.
            Dim colvarNomeImpressao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeImpressao.ColumnName = "NomeImpressao"
            colvarNomeImpressao.DataType = DbType.AnsiString
            colvarNomeImpressao.MaxLength = 255
            colvarNomeImpressao.AutoIncrement = false
            colvarNomeImpressao.IsNullable = true
            colvarNomeImpressao.IsPrimaryKey = false
            colvarNomeImpressao.IsForeignKey = false
            colvarNomeImpressao.IsReadOnly = false
            
            schema.Columns.Add(colvarNomeImpressao)
            
            ' Index 32, which FK_TipoContratoMEColumn returns.
            Dim colvarFKTipoContratoME As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKTipoContratoME.ColumnName = "FK_TipoContratoME"
            colvarFKTipoContratoME.DataType = DbType.Int32
            colvarFKTipoContratoME.MaxLength = 0
            colvarFKTipoContratoME.AutoIncrement = false
            colvarFKTipoContratoME.IsNullable = true
            colvarFKTipoContratoME.IsPrimaryKey = false
            colvarFKTipoContratoME.IsForeignKey = false
            colvarFKTipoContratoME.IsReadOnly = false
            
            schema.Columns.Add(colvarFKTipoContratoME)
            
            ' Index 33, which LocalidadeImpressaoColumn returns. It has the same 255-character
            ' width as NomeImpressao.
            Dim colvarLocalidadeImpressao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarLocalidadeImpressao.ColumnName = "LocalidadeImpressao"
            colvarLocalidadeImpressao.DataType = DbType.AnsiString
            colvarLocalidadeImpressao.MaxLength = 255
            colvarLocalidadeImpressao.AutoIncrement = false
            colvarLocalidadeImpressao.IsNullable = true
            colvarLocalidadeImpressao.IsPrimaryKey = false
            colvarLocalidadeImpressao.IsForeignKey = false
            colvarLocalidadeImpressao.IsReadOnly = false
            
            schema.Columns.Add(colvarLocalidadeImpressao)
            
            ' Index 34, which NissColumn returns. Unlike NIF it is text, so it is not limited by
            ' Int32's range.
            Dim colvarNiss As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNiss.ColumnName = "Niss"
            colvarNiss.DataType = DbType.AnsiString
            colvarNiss.MaxLength = 50
            colvarNiss.AutoIncrement = false
            colvarNiss.IsNullable = true
            colvarNiss.IsPrimaryKey = false
            colvarNiss.IsForeignKey = false
            colvarNiss.IsReadOnly = false
            
            schema.Columns.Add(colvarNiss)
            
            ' Index 35, which NcgaColumn returns.
            Dim colvarNcga As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNcga.ColumnName = "Ncga"
            colvarNcga.DataType = DbType.AnsiString
            colvarNcga.MaxLength = 50
            colvarNcga.AutoIncrement = false
            colvarNcga.IsNullable = true
            colvarNcga.IsPrimaryKey = false
            colvarNcga.IsForeignKey = false
            colvarNcga.IsReadOnly = false
            
            schema.Columns.Add(colvarNcga)
            
            ' Index 36, which CreatedOnColumn returns. In this file the four audit columns are
            ' written only through their property setters, which Insert and Update call with the
            ' caller's arguments.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarCreatedOn)
            
            ' Index 37, which CreatedByColumn returns.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarCreatedBy)
            
            ' Index 38, which ModifiedOnColumn returns.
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
            
            ' Index 39, which ModifiedByColumn returns.
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarModifiedBy)
            
            ' Index 40, which TesoureiroColumn returns. It is a 255-character text column.
            Dim colvarTesoureiro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTesoureiro.ColumnName = "Tesoureiro"
            colvarTesoureiro.DataType = DbType.AnsiString
            colvarTesoureiro.MaxLength = 255
            colvarTesoureiro.AutoIncrement = false
            colvarTesoureiro.IsNullable = true
            colvarTesoureiro.IsPrimaryKey = false
            colvarTesoureiro.IsForeignKey = false
            colvarTesoureiro.IsReadOnly = false
            
            schema.Columns.Add(colvarTesoureiro)
            
            ' Index 41, which SexoTesoureiroColumn returns.
            Dim colvarSexoTesoureiro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSexoTesoureiro.ColumnName = "SexoTesoureiro"
            colvarSexoTesoureiro.DataType = DbType.AnsiString
            ' Ten characters, wider than the two allowed for SexoOrgaoGestao and SexoServicosAdm.
            ' A value that fits here may not fit those two columns.
            colvarSexoTesoureiro.MaxLength = 10
            colvarSexoTesoureiro.AutoIncrement = false
            colvarSexoTesoureiro.IsNullable = true
            colvarSexoTesoureiro.IsPrimaryKey = false
            colvarSexoTesoureiro.IsForeignKey = false
            colvarSexoTesoureiro.IsReadOnly = false
            
            schema.Columns.Add(colvarSexoTesoureiro)
            
            ' Index 42, which CapituloMEColumn returns.
            Dim colvarCapituloME As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCapituloME.ColumnName = "CapituloME"
            colvarCapituloME.DataType = DbType.AnsiString
            ' CapituloME and the next four columns share a 10-character limit.
            colvarCapituloME.MaxLength = 10
            colvarCapituloME.AutoIncrement = false
            colvarCapituloME.IsNullable = true
            colvarCapituloME.IsPrimaryKey = false
            colvarCapituloME.IsForeignKey = false
            colvarCapituloME.IsReadOnly = false
            
            schema.Columns.Add(colvarCapituloME)
            
            ' Index 43, which DivisaoMEColumn returns.
            Dim colvarDivisaoME As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDivisaoME.ColumnName = "DivisaoME"
            colvarDivisaoME.DataType = DbType.AnsiString
            colvarDivisaoME.MaxLength = 10
            colvarDivisaoME.AutoIncrement = false
            colvarDivisaoME.IsNullable = true
            colvarDivisaoME.IsPrimaryKey = false
            colvarDivisaoME.IsForeignKey = false
            colvarDivisaoME.IsReadOnly = false
            
            schema.Columns.Add(colvarDivisaoME)
            
            ' Index 44, which SubDivisaoMEColumn returns.
            Dim colvarSubDivisaoME As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSubDivisaoME.ColumnName = "SubDivisaoME"
            colvarSubDivisaoME.DataType = DbType.AnsiString
            colvarSubDivisaoME.MaxLength = 10
            colvarSubDivisaoME.AutoIncrement = false
            colvarSubDivisaoME.IsNullable = true
            colvarSubDivisaoME.IsPrimaryKey = false
            colvarSubDivisaoME.IsForeignKey = false
            colvarSubDivisaoME.IsReadOnly = false
            
            schema.Columns.Add(colvarSubDivisaoME)
            
            ' Index 45, which EscolaMinMEColumn returns.
            Dim colvarEscolaMinME As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEscolaMinME.ColumnName = "EscolaMinME"
            colvarEscolaMinME.DataType = DbType.AnsiString
            colvarEscolaMinME.MaxLength = 10
            colvarEscolaMinME.AutoIncrement = false
            colvarEscolaMinME.IsNullable = true
            colvarEscolaMinME.IsPrimaryKey = false
            colvarEscolaMinME.IsForeignKey = false
            colvarEscolaMinME.IsReadOnly = false
            
            schema.Columns.Add(colvarEscolaMinME)
            
            ' Index 46, which EscolaSecMEColumn returns.
            Dim colvarEscolaSecME As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEscolaSecME.ColumnName = "EscolaSecME"
            colvarEscolaSecME.DataType = DbType.AnsiString
            colvarEscolaSecME.MaxLength = 10
            colvarEscolaSecME.AutoIncrement = false
            colvarEscolaSecME.IsNullable = true
            colvarEscolaSecME.IsPrimaryKey = false
            colvarEscolaSecME.IsForeignKey = false
            colvarEscolaSecME.IsReadOnly = false
            
            schema.Columns.Add(colvarEscolaSecME)
            
            ' Index 47, which CofreTesourariaColumn returns.
            Dim colvarCofreTesouraria As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCofreTesouraria.ColumnName = "CofreTesouraria"
            colvarCofreTesouraria.DataType = DbType.AnsiString
            ' 250 characters, not the 255 used by the other long text columns.
            colvarCofreTesouraria.MaxLength = 250
            colvarCofreTesouraria.AutoIncrement = false
            colvarCofreTesouraria.IsNullable = true
            colvarCofreTesouraria.IsPrimaryKey = false
            colvarCofreTesouraria.IsForeignKey = false
            colvarCofreTesouraria.IsReadOnly = false
            
            schema.Columns.Add(colvarCofreTesouraria)
            
            ' Index 48, which IBANColumn returns.
            Dim colvarIBAN As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIBAN.ColumnName = "IBAN"
            colvarIBAN.DataType = DbType.AnsiString
            ' IBAN and RefEscolaTransfBanco allow up to 100 characters.
            colvarIBAN.MaxLength = 100
            colvarIBAN.AutoIncrement = false
            colvarIBAN.IsNullable = true
            colvarIBAN.IsPrimaryKey = false
            colvarIBAN.IsForeignKey = false
            colvarIBAN.IsReadOnly = false
            
            schema.Columns.Add(colvarIBAN)
            
            ' Index 49, which BICSWIFTColumn returns. It is 50-character text.
            Dim colvarBICSWIFT As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarBICSWIFT.ColumnName = "BICSWIFT"
            colvarBICSWIFT.DataType = DbType.AnsiString
            colvarBICSWIFT.MaxLength = 50
            colvarBICSWIFT.AutoIncrement = false
            colvarBICSWIFT.IsNullable = true
            colvarBICSWIFT.IsPrimaryKey = false
            colvarBICSWIFT.IsForeignKey = false
            colvarBICSWIFT.IsReadOnly = false
            
            schema.Columns.Add(colvarBICSWIFT)
            
            ' Index 50, which UsaContaTesouroColumn returns.
            Dim colvarUsaContaTesouro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarUsaContaTesouro.ColumnName = "UsaContaTesouro"
            ' A nullable Boolean has three states. The accessor reports NULL as False, the same as
            ' a stored False.
            colvarUsaContaTesouro.DataType = DbType.Boolean
            colvarUsaContaTesouro.MaxLength = 0
            colvarUsaContaTesouro.AutoIncrement = false
            colvarUsaContaTesouro.IsNullable = true
            colvarUsaContaTesouro.IsPrimaryKey = false
            colvarUsaContaTesouro.IsForeignKey = false
            colvarUsaContaTesouro.IsReadOnly = false
            
            schema.Columns.Add(colvarUsaContaTesouro)
            
            ' Index 51, which RefEscolaTransfBancoColumn returns. It is the second 100-character
            ' column, after IBAN.
            Dim colvarRefEscolaTransfBanco As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarRefEscolaTransfBanco.ColumnName = "RefEscolaTransfBanco"
            colvarRefEscolaTransfBanco.DataType = DbType.AnsiString
            colvarRefEscolaTransfBanco.MaxLength = 100
            colvarRefEscolaTransfBanco.AutoIncrement = false
            colvarRefEscolaTransfBanco.IsNullable = true
            colvarRefEscolaTransfBanco.IsPrimaryKey = false
            colvarRefEscolaTransfBanco.IsForeignKey = false
            colvarRefEscolaTransfBanco.IsReadOnly = false
            
            schema.Columns.Add(colvarRefEscolaTransfBanco)
            
            ' Index 52, which CodigoDGTColumn returns. It is the last column, and any new column's
            ' Add must come after it.
            Dim colvarCodigoDGT As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoDGT.ColumnName = "CodigoDGT"
            colvarCodigoDGT.DataType = DbType.AnsiString
            colvarCodigoDGT.MaxLength = 50
            colvarCodigoDGT.AutoIncrement = false
            colvarCodigoDGT.IsNullable = true
            colvarCodigoDGT.IsPrimaryKey = false
            colvarCodigoDGT.IsForeignKey = false
            colvarCodigoDGT.IsReadOnly = false
            
            schema.Columns.Add(colvarCodigoDGT)
            
            ' BaseSchema is assigned before the schema is registered with the provider, so the
            ' Schema property never returns a half-built table once registration has happened.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Escola",schema)
        End If
    
    End Sub
    
    #End Region
    
    #Region " Query Accessor "
    
	''' <summary>
	''' Each call returns a new Query over this table. Going through Schema builds the table
	''' definition if nothing has built it yet.
	''' </summary>
	Public Shared Function CreateQuery() As Query
        ' Filters on the returned Query should name columns through Columns or the typed column
        ' accessors, so that they match the names registered in GetTableSchema.
        Return New Query(Schema)
    End Function
    
    #End Region
    
    #Region " Property Accessors "
    
    ''' <summary>
    ''' Read without a null check because PK_Escola is the only column declared NOT NULL.
    ''' </summary>
    <XmlAttribute("PK_Escola")> _
    Public Property PK_Escola() As Integer
        Get
            ' On an object from the parameterless constructor the key has not been generated yet,
            ' since the database fills PK_Escola only when the row is inserted.
            Return GetColumnValue(Of Integer)(Columns.PK_Escola)
        End Get
        Set(ByVal value As Integer)
            ' Update relies on this setter to choose the row it changes. For a row being inserted,
            ' the AutoIncrement key is produced by the database.
            SetColumnValue(Columns.PK_Escola, value)
        End Set
    End Property
          
    ''' <summary>
    ''' The XML attribute carries the getter's result, while the HasValue companion is XmlIgnore. An
    ''' XML copy of a row with NULL IDDaEscola therefore shows 0 and cannot be told apart from a
    ''' stored 0.
    ''' </summary>
    <XmlAttribute("IDDaEscola")> _
    Public Property IDDaEscola() As Integer
        Get
            ' NULL is reported as 0, so a stored 0 and a missing value look the same here.
            ' IDDaEscolaHasValue is the only way to tell them apart.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IDDaEscola)
            ' For example, a row whose IDDaEscola is NULL returns 0 here, while a row storing 42
            ' returns 42.
            If Not col.HasValue Then
                Return 0
            Else
                ' Value is read only after HasValue has been tested, because reading Value on an
                ' empty Nullable throws.
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The setter always writes a value, even 0. The only way to store NULL is
            ' IDDaEscolaHasValue = False.
            SetColumnValue(Columns.IDDaEscola, Value)
        End Set
    End Property
    
    ''' <summary>
    ''' True when the column holds a value. It is excluded from XML, so only the fallback-mapped
    ''' value is serialized.
    ''' </summary>
    <XmlIgnore()> _
    Public Property IDDaEscolaHasValue() As Boolean
        Get
            ' For a Nullable value, Is Nothing tests HasValue. This therefore returns True exactly
            ' when a number is stored, 0 included, and False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.IDDaEscola) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL. True only fills a value when the column is NULL, and an existing
            ' value is kept. For example, IDDaEscola = 17 with IDDaEscolaHasValue = True stays 17.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IDDaEscola)
            ' col is read before the branch, but only the ElseIf uses it. With value False the
            ' column is cleared whatever it held.
            If Not value Then
                ' After this, IDDaEscola reads 0 and IDDaEscolaHasValue reads False until a setter
                ' writes a number again.
                SetColumnValue(Columns.IDDaEscola, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Reached only when the column was NULL. The filler 0 is the same value the getter
                ' reports for NULL, so after this the row stores a real 0.
                SetColumnValue(Columns.IDDaEscola, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' XmlAttribute serializes the getter's result. A NULL FK_EscolaMISI therefore appears in XML
    ''' as 0, the same as a stored 0.
    ''' </summary>
    <XmlAttribute("FK_EscolaMISI")> _
    Public Property FK_EscolaMISI() As Integer
        Get
            ' NULL is reported as 0. FK_EscolaMISIHasValue tells a missing link from a stored 0.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaMISI)
            ' Example: a school with no FK_EscolaMISI link returns 0, and one linked to 15 returns
            ' 15.
            If Not col.HasValue Then
                Return 0
            Else
                ' Reached only when HasValue is True, so reading Value cannot throw.
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Writing 0 stores a real 0 and turns FK_EscolaMISIHasValue True. Only the companion
            ' property can put NULL back.
            SetColumnValue(Columns.FK_EscolaMISI, Value)
        End Set
    End Property
    
    ''' <summary>
    ''' Left out of XML, so a serialized row carries no sign of whether FK_EscolaMISI was NULL or 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaMISIHasValue() As Boolean
        Get
            ' True for any stored number, 0 included. False only while the column is NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaMISI) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as the other HasValue setters: False clears to NULL, True fills 0 only
            ' when NULL.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaMISI)
            ' With value False the stored link is cleared, whatever number it held.
            If Not value Then
                ' Passing Nothing to a nullable Integer column clears it. FK_EscolaMISI then reads
                ' 0 again.
                SetColumnValue(Columns.FK_EscolaMISI, Nothing)
            ElseIf value And Not col.HasValue Then
                ' value is always True when this ElseIf is reached, so the test reduces to Not
                ' col.HasValue. An existing link such as 15 therefore stays 15.
                SetColumnValue(Columns.FK_EscolaMISI, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Text columns get no HasValue companion and no fallback in this class. The getter returns
    ''' whatever GetColumnValue yields, so telling a missing code from a present one is left to the
    ''' caller.
    ''' </summary>
    <XmlAttribute("CodigoEscola")> _
    Public Property CodigoEscola() As String
        Get
            ' The stored text is returned with no conversion or trimming.
            Return GetColumnValue(Of String)(Columns.CodigoEscola)
        End Get
        Set(ByVal value As String)
            ' The string is stored as given. This setter neither trims it nor checks it against
            ' the 50-character length declared in GetTableSchema.
            SetColumnValue(Columns.CodigoEscola, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Same pass-through as CodigoEscola, here for the 255-character NomeEscola column.
    ''' </summary>
    <XmlAttribute("NomeEscola")> _
    Public Property NomeEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeEscola)
        End Get
        Set(ByVal value As String)
            ' No check is made here that the name stays within the 255 characters declared for the
            ' column.
            SetColumnValue(Columns.NomeEscola, value)
        End Set
    End Property
      
    ''' <summary>
    ''' CodCliente is stored as text, so a value such as 00123 keeps its leading zeros through both
    ''' getter and setter.
    ''' </summary>
    <XmlAttribute("CodCliente")> _
    Public Property CodCliente() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodCliente)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodCliente, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XML carries FK_DRE as the getter's result, so a missing FK_DRE is written as 0.
    ''' </summary>
    <XmlAttribute("FK_DRE")> _
    Public Property FK_DRE() As Integer
        Get
            ' Reports 0 when FK_DRE is NULL, so code that treats 0 as a key must check
            ' FK_DREHasValue first.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DRE)
            ' Example: a NULL FK_DRE returns 0, and a stored 3 returns 3.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer, 0 included, is stored as a value. Clearing needs FK_DREHasValue =
            ' False.
            SetColumnValue(Columns.FK_DRE, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_DREHasValue() As Boolean
        Get
            ' True for any stored number. False only when FK_DRE is NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DRE) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DRE)
            If Not value Then
                ' Clears FK_DRE to NULL, after which the getter reads 0 and FK_DREHasValue reads
                ' False.
                SetColumnValue(Columns.FK_DRE, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Reached only when value is True and FK_DRE is NULL. A stored 3 is kept as it is.
                SetColumnValue(Columns.FK_DRE, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' XmlAttribute writes the getter's result, so a NULL FK_CAE is serialized as 0.
    ''' </summary>
    <XmlAttribute("FK_CAE")> _
    Public Property FK_CAE() As Integer
        Get
            ' NULL is reported as 0, which is also what Insert and Update write when the caller
            ' passes 0.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CAE)
            ' Example: NULL returns 0, and a stored 7 returns 7.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the argument as a value, 0 included. FK_CAEHasValue = False is the only way
            ' back to NULL.
            SetColumnValue(Columns.FK_CAE, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_CAEHasValue() As Boolean
        Get
            ' True for any stored number, including 0. False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CAE) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CAE)
            If Not value Then
                ' Writes NULL whatever FK_CAE held before.
                SetColumnValue(Columns.FK_CAE, Nothing)
            ElseIf value And Not col.HasValue Then
                ' value is True here, so the filler 0 goes in only when FK_CAE was NULL, and a
                ' stored 7 is left alone.
                SetColumnValue(Columns.FK_CAE, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Morada is a single 255-character text column. The address has no further parts in this
    ''' table.
    ''' </summary>
    <XmlAttribute("Morada")> _
    Public Property Morada() As String
        Get
            ' Returned as stored, with no fallback applied.
            Return GetColumnValue(Of String)(Columns.Morada)
        End Get
        Set(ByVal value As String)
            ' Stored as given. No length check against the declared 255 characters is made here.
            SetColumnValue(Columns.Morada, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the getter's result, so a school with no FK_CodigoPostal appears in XML with
    ''' 0.
    ''' </summary>
    <XmlAttribute("FK_CodigoPostal")> _
    Public Property FK_CodigoPostal() As Integer
        Get
            ' NULL is reported as 0. FK_CodigoPostalHasValue distinguishes the two.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CodigoPostal)
            ' Example: NULL gives 0, and a stored 1234 gives 1234.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' 0 is stored as a real value, which turns FK_CodigoPostalHasValue True.
            SetColumnValue(Columns.FK_CodigoPostal, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_CodigoPostalHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CodigoPostal) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CodigoPostal)
            If Not value Then
                ' Clears FK_CodigoPostal, after which the getter reads 0.
                SetColumnValue(Columns.FK_CodigoPostal, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when the column was NULL. An existing link is kept.
                SetColumnValue(Columns.FK_CodigoPostal, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Like the other text properties, Telefone has no HasValue companion. The getter returns what
    ''' is stored.
    ''' </summary>
    <XmlAttribute("Telefone")> _
    Public Property Telefone() As String
        Get
            Return GetColumnValue(Of String)(Columns.Telefone)
        End Get
        Set(ByVal value As String)
            ' Stored unchanged, so spaces or a leading + stay exactly as typed.
            SetColumnValue(Columns.Telefone, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Same text pass-through as Telefone, for the Telemovel column.
    ''' </summary>
    <XmlAttribute("Telemovel")> _
    Public Property Telemovel() As String
        Get
            Return GetColumnValue(Of String)(Columns.Telemovel)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Telemovel, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Same text pass-through as Telefone, for the Fax column.
    ''' </summary>
    <XmlAttribute("Fax")> _
    Public Property Fax() As String
        Get
            Return GetColumnValue(Of String)(Columns.Fax)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Fax, value)
        End Set
    End Property
      
    ''' <summary>
    ''' This class makes no format check on Email. Any string is passed on to the column.
    ''' </summary>
    <XmlAttribute("Email")> _
    Public Property Email() As String
        Get
            Return GetColumnValue(Of String)(Columns.Email)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Email, value)
        End Set
    End Property
      
    ''' <summary>
    ''' PortariaEscola is independent of DataPortaria and ObsPortaria. Setting one leaves the others
    ''' as they were.
    ''' </summary>
    <XmlAttribute("PortariaEscola")> _
    Public Property PortariaEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.PortariaEscola)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.PortariaEscola, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XML carries the getter's result, so a NULL DataPortaria is serialized as 1900-01-01.
    ''' </summary>
    <XmlAttribute("DataPortaria")> _
    Public Property DataPortaria() As DateTime
        Get
            ' Read as Nullable so that a NULL column is detected before the fallback date is
            ' chosen.
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataPortaria)
            If Not col.HasValue Then
                ' NULL is reported as 1900-01-01. A school with no DataPortaria that is read and
                ' then passed back through Update gets 1900-01-01 stored instead of NULL.
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored date is returned as it is, time of day included.
                Return col.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            ' The argument is stored as a real date even when it is 1900-01-01.
            ' DataPortariaHasValue then reads True.
            SetColumnValue(Columns.DataPortaria, Value)
        End Set
    End Property
    
    ''' <summary>
    ''' Not serialized, so XML alone cannot show whether DataPortaria was NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataPortariaHasValue() As Boolean
        Get
            ' True for any stored date, 1900-01-01 included.
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataPortaria) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataPortaria)
            ' With value False the date is cleared, no matter what it held.
            If Not value Then
                ' Writes NULL, after which DataPortaria reads the 1900-01-01 fallback again.
                SetColumnValue(Columns.DataPortaria, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Fills with the same 1900-01-01 the getter reports for NULL. Only
                ' DataPortariaHasValue separates a real 1900-01-01 from a missing date.
                SetColumnValue(Columns.DataPortaria, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Free text of up to 255 characters, passed through in both directions unchanged.
    ''' </summary>
    <XmlAttribute("ObsPortaria")> _
    Public Property ObsPortaria() As String
        Get
            Return GetColumnValue(Of String)(Columns.ObsPortaria)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObsPortaria, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the getter's result, so a NULL FK_Distrito appears as 0.
    ''' </summary>
    <XmlAttribute("FK_Distrito")> _
    Public Property FK_Distrito() As Integer
        Get
            ' FK_Distrito, FK_Concelho and FK_Freguesia each report NULL as 0 independently. One
            ' can be set while the others are NULL.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Distrito)
            ' Example: NULL gives 0, and a stored 11 gives 11.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value even when it is 0, which makes FK_DistritoHasValue True.
            SetColumnValue(Columns.FK_Distrito, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_DistritoHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Distrito) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Distrito)
            If Not value Then
                ' Clears FK_Distrito, after which it reads 0.
                SetColumnValue(Columns.FK_Distrito, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when FK_Distrito was NULL. A stored 11 is kept.
                SetColumnValue(Columns.FK_Distrito, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Same fallback as FK_Distrito: NULL is reported as 0, and XML carries that 0.
    ''' </summary>
    <XmlAttribute("FK_Concelho")> _
    Public Property FK_Concelho() As Integer
        Get
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Concelho)
            ' Example: NULL gives 0, and a stored 5 gives 5.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value, 0 included. Only FK_ConcelhoHasValue = False writes NULL.
            SetColumnValue(Columns.FK_Concelho, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_ConcelhoHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Concelho) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Concelho)
            If Not value Then
                ' Clears FK_Concelho to NULL.
                SetColumnValue(Columns.FK_Concelho, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when FK_Concelho was NULL.
                SetColumnValue(Columns.FK_Concelho, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' FK_Freguesia follows the FK_Distrito pattern. Nothing here ties its value to FK_Concelho or
    ''' FK_Distrito.
    ''' </summary>
    <XmlAttribute("FK_Freguesia")> _
    Public Property FK_Freguesia() As Integer
        Get
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Freguesia)
            ' NULL returns 0, and a stored number returns itself.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value, 0 included.
            SetColumnValue(Columns.FK_Freguesia, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_FreguesiaHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Freguesia) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Freguesia)
            If Not value Then
                ' Clears FK_Freguesia to NULL.
                SetColumnValue(Columns.FK_Freguesia, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when FK_Freguesia was NULL.
                SetColumnValue(Columns.FK_Freguesia, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the getter's result, so a NULL FK_OrgaoGestao appears in XML as 0.
    ''' </summary>
    <XmlAttribute("FK_OrgaoGestao")> _
    Public Property FK_OrgaoGestao() As Integer
        Get
            ' NULL is reported as 0. FK_OrgaoGestaoHasValue separates a stored 0 from a missing
            ' value.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrgaoGestao)
            ' Example: NULL returns 0, and a stored 9 returns 9.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' A stored 0 counts as a value. FK_OrgaoGestaoHasValue then reads True.
            SetColumnValue(Columns.FK_OrgaoGestao, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_OrgaoGestaoHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrgaoGestao) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrgaoGestao)
            If Not value Then
                ' Clears FK_OrgaoGestao to NULL.
                SetColumnValue(Columns.FK_OrgaoGestao, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when the column was NULL. A stored 9 is kept.
                SetColumnValue(Columns.FK_OrgaoGestao, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' NomeOrgaoGestao is plain text and is not looked up from FK_OrgaoGestao, so the two can
    ''' disagree when only one of them is written.
    ''' </summary>
    <XmlAttribute("NomeOrgaoGestao")> _
    Public Property NomeOrgaoGestao() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeOrgaoGestao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeOrgaoGestao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Stored as given. The schema declares only 2 characters for this column, so longer text does
    ''' not fit the declared length.
    ''' </summary>
    <XmlAttribute("SexoOrgaoGestao")> _
    Public Property SexoOrgaoGestao() As String
        Get
            Return GetColumnValue(Of String)(Columns.SexoOrgaoGestao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.SexoOrgaoGestao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the getter's result, so a NULL FK_ServicosAdm appears in XML as 0.
    ''' </summary>
    <XmlAttribute("FK_ServicosAdm")> _
    Public Property FK_ServicosAdm() As Integer
        Get
            ' NULL is reported as 0, as for the other FK_ columns.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ServicosAdm)
            ' Example: NULL returns 0, and a stored 4 returns 4.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value, 0 included.
            SetColumnValue(Columns.FK_ServicosAdm, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_ServicosAdmHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ServicosAdm) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ServicosAdm)
            If Not value Then
                ' Clears FK_ServicosAdm to NULL.
                SetColumnValue(Columns.FK_ServicosAdm, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when the column was NULL.
                SetColumnValue(Columns.FK_ServicosAdm, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Like NomeOrgaoGestao, this is plain text with no link to FK_ServicosAdm.
    ''' </summary>
    <XmlAttribute("NomeServicosAdm")> _
    Public Property NomeServicosAdm() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeServicosAdm)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeServicosAdm, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Stored as given into a column whose declared length is 2 characters.
    ''' </summary>
    <XmlAttribute("SexoServicosAdm")> _
    Public Property SexoServicosAdm() As String
        Get
            Return GetColumnValue(Of String)(Columns.SexoServicosAdm)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.SexoServicosAdm, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XML writes NIF as the getter's result, so a NULL NIF is serialized as 0.
    ''' </summary>
    <XmlAttribute("NIF")> _
    Public Property NIF() As Integer
        Get
            ' NULL NIF is reported as 0. Only NIFHasValue shows whether a number was ever stored.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NIF)
            ' Example: a stored 123456789 returns 123456789, and NULL returns 0.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The parameter is Integer, so only values up to 2,147,483,647 can reach the column
            ' through this setter.
            SetColumnValue(Columns.NIF, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property NIFHasValue() As Boolean
        Get
            ' True for any stored number, including 0.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.NIF) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NIF)
            If Not value Then
                ' Clearing NIF requires this path. Setting NIF = 0 stores 0, not NULL.
                SetColumnValue(Columns.NIF, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Fills with 0 only when NIF was NULL. A stored number is kept.
                SetColumnValue(Columns.NIF, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' NIB passes through as text. No checksum or length test is made here.
    ''' </summary>
    <XmlAttribute("NIB")> _
    Public Property NIB() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIB)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIB, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the getter's result, so a NULL FK_Natureza appears in XML as 0.
    ''' </summary>
    <XmlAttribute("FK_Natureza")> _
    Public Property FK_Natureza() As Integer
        Get
            ' NULL is reported as 0. FK_NaturezaHasValue tells the cases apart.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Natureza)
            ' Example: NULL returns 0, and a stored 2 returns 2.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value, 0 included.
            SetColumnValue(Columns.FK_Natureza, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_NaturezaHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Natureza) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Natureza)
            If Not value Then
                ' Clears FK_Natureza to NULL.
                SetColumnValue(Columns.FK_Natureza, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when FK_Natureza was NULL.
                SetColumnValue(Columns.FK_Natureza, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' NumAlvara is text, so the value is kept exactly as given.
    ''' </summary>
    <XmlAttribute("NumAlvara")> _
    Public Property NumAlvara() As String
        Get
            Return GetColumnValue(Of String)(Columns.NumAlvara)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NumAlvara, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XML carries 1900-01-01 for a NULL InicioActividade, the same as for DataPortaria.
    ''' </summary>
    <XmlAttribute("InicioActividade")> _
    Public Property InicioActividade() As DateTime
        Get
            ' Reports 1900-01-01 when no start date is stored. Callers comparing dates should
            ' check InicioActividadeHasValue first.
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.InicioActividade)
            If Not col.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored date is returned as it is.
                Return col.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            ' Stored as a real date, which makes InicioActividadeHasValue True even for
            ' 1900-01-01.
            SetColumnValue(Columns.InicioActividade, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property InicioActividadeHasValue() As Boolean
        Get
            ' True for any stored date, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.InicioActividade) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.InicioActividade)
            If Not value Then
                ' Clears the start date, after which the getter reports 1900-01-01.
                SetColumnValue(Columns.InicioActividade, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Fills 1900-01-01 only when the column was NULL. A stored date is kept.
                SetColumnValue(Columns.InicioActividade, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' NomeImpressao is separate from NomeEscola. Setting one does not change the other.
    ''' </summary>
    <XmlAttribute("NomeImpressao")> _
    Public Property NomeImpressao() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeImpressao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeImpressao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Serialized as the getter's result, so a NULL FK_TipoContratoME appears in XML as 0.
    ''' </summary>
    <XmlAttribute("FK_TipoContratoME")> _
    Public Property FK_TipoContratoME() As Integer
        Get
            ' NULL is reported as 0, like the other FK_ columns.
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_TipoContratoME)
            ' Example: NULL returns 0, and a stored 1 returns 1.
            If Not col.HasValue Then
                Return 0
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value, 0 included.
            SetColumnValue(Columns.FK_TipoContratoME, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_TipoContratoMEHasValue() As Boolean
        Get
            ' True for any stored number, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_TipoContratoME) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_TipoContratoME)
            If Not value Then
                ' Clears FK_TipoContratoME to NULL.
                SetColumnValue(Columns.FK_TipoContratoME, Nothing)
            ElseIf value And Not col.HasValue Then
                ' The filler 0 goes in only when the column was NULL.
                SetColumnValue(Columns.FK_TipoContratoME, 0)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through for the 255-character LocalidadeImpressao column.
    ''' </summary>
    <XmlAttribute("LocalidadeImpressao")> _
    Public Property LocalidadeImpressao() As String
        Get
            Return GetColumnValue(Of String)(Columns.LocalidadeImpressao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.LocalidadeImpressao, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Niss is held as text, unlike NIF, so leading zeros survive the round trip.
    ''' </summary>
    <XmlAttribute("Niss")> _
    Public Property Niss() As String
        Get
            Return GetColumnValue(Of String)(Columns.Niss)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Niss, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through for the 50-character Ncga column.
    ''' </summary>
    <XmlAttribute("Ncga")> _
    Public Property Ncga() As String
        Get
            Return GetColumnValue(Of String)(Columns.Ncga)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Ncga, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XML carries 1900-01-01 when CreatedOn is NULL.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' An audit date that was never set is reported as 1900-01-01.
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not col.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            ' The setter writes whatever date it is given. Insert and Update supply it from the
            ' caller's varCreatedOn.
            SetColumnValue(Columns.CreatedOn, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' True for any stored date, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                ' Clears CreatedOn to NULL.
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Fills 1900-01-01 only when CreatedOn was NULL.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' CreatedBy is text of up to 50 characters. In this file it is written only through this
    ''' setter.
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
    ''' XML carries 1900-01-01 when ModifiedOn is NULL.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' The same 1900-01-01 fallback as CreatedOn. ModifiedOnHasValue shows whether a
            ' modification date exists.
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not col.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            ' Written as given. Insert and Update pass the caller's varModifiedOn.
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            ' True for any stored date, False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                ' Clears ModifiedOn to NULL.
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Fills 1900-01-01 only when ModifiedOn was NULL.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Like CreatedBy, ModifiedBy is written in this file only through its setter.
    ''' </summary>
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
    ''' Text pass-through for the 255-character Tesoureiro column.
    ''' </summary>
    <XmlAttribute("Tesoureiro")> _
    Public Property Tesoureiro() As String
        Get
            Return GetColumnValue(Of String)(Columns.Tesoureiro)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Tesoureiro, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Stored as given into a column declared with 10 characters.
    ''' </summary>
    <XmlAttribute("SexoTesoureiro")> _
    Public Property SexoTesoureiro() As String
        Get
            Return GetColumnValue(Of String)(Columns.SexoTesoureiro)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.SexoTesoureiro, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into a 10-character column.
    ''' </summary>
    <XmlAttribute("CapituloME")> _
    Public Property CapituloME() As String
        Get
            Return GetColumnValue(Of String)(Columns.CapituloME)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CapituloME, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into a 10-character column, like CapituloME.
    ''' </summary>
    <XmlAttribute("DivisaoME")> _
    Public Property DivisaoME() As String
        Get
            Return GetColumnValue(Of String)(Columns.DivisaoME)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DivisaoME, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into a 10-character column.
    ''' </summary>
    <XmlAttribute("SubDivisaoME")> _
    Public Property SubDivisaoME() As String
        Get
            Return GetColumnValue(Of String)(Columns.SubDivisaoME)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.SubDivisaoME, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into a 10-character column.
    ''' </summary>
    <XmlAttribute("EscolaMinME")> _
    Public Property EscolaMinME() As String
        Get
            Return GetColumnValue(Of String)(Columns.EscolaMinME)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EscolaMinME, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into a 10-character column.
    ''' </summary>
    <XmlAttribute("EscolaSecME")> _
    Public Property EscolaSecME() As String
        Get
            Return GetColumnValue(Of String)(Columns.EscolaSecME)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EscolaSecME, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Stored as given into a column declared with 250 characters.
    ''' </summary>
    <XmlAttribute("CofreTesouraria")> _
    Public Property CofreTesouraria() As String
        Get
            Return GetColumnValue(Of String)(Columns.CofreTesouraria)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CofreTesouraria, value)
        End Set
    End Property
      
    ''' <summary>
    ''' IBAN is stored as given. Spaces count towards the 100-character declared length.
    ''' </summary>
    <XmlAttribute("IBAN")> _
    Public Property IBAN() As String
        Get
            Return GetColumnValue(Of String)(Columns.IBAN)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.IBAN, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into a 50-character column.
    ''' </summary>
    <XmlAttribute("BICSWIFT")> _
    Public Property BICSWIFT() As String
        Get
            Return GetColumnValue(Of String)(Columns.BICSWIFT)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.BICSWIFT, value)
        End Set
    End Property
      
    ''' <summary>
    ''' XML writes the getter's result, so a NULL UsaContaTesouro is serialized as false.
    ''' </summary>
    <XmlAttribute("UsaContaTesouro")> _
    Public Property UsaContaTesouro() As Boolean
        Get
            ' NULL is reported as False, so False here may mean either a stored False or no value.
            ' UsaContaTesouroHasValue decides.
            Dim col As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.UsaContaTesouro)
            ' Example: NULL returns False, and a stored True returns True.
            If Not col.HasValue Then
                Return False
            Else
                Return col.Value
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Writing False stores a real False, which turns UsaContaTesouroHasValue True.
            SetColumnValue(Columns.UsaContaTesouro, Value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property UsaContaTesouroHasValue() As Boolean
        Get
            ' True for a stored True or False. False only for NULL.
            Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.UsaContaTesouro) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim col As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.UsaContaTesouro)
            If Not value Then
                ' Clears the flag to NULL, after which the getter reports False.
                SetColumnValue(Columns.UsaContaTesouro, Nothing)
            ElseIf value And Not col.HasValue Then
                ' Fills with False only when the column was NULL. A stored True is left as it is.
                SetColumnValue(Columns.UsaContaTesouro, False)
            End If
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into the 100-character RefEscolaTransfBanco column.
    ''' </summary>
    <XmlAttribute("RefEscolaTransfBanco")> _
    Public Property RefEscolaTransfBanco() As String
        Get
            Return GetColumnValue(Of String)(Columns.RefEscolaTransfBanco)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.RefEscolaTransfBanco, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Text pass-through into the 50-character CodigoDGT column.
    ''' </summary>
    <XmlAttribute("CodigoDGT")> _
    Public Property CodigoDGT() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoDGT)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoDGT, value)
        End Set
    End Property
    
    #End Region
    
    #Region " ObjectDataSource support "
    
    '''<summary>
    ''' Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varIDDaEscola As Integer, ByVal varFK_EscolaMISI As Integer, ByVal varCodigoEscola As String, ByVal varNomeEscola As String, ByVal varCodCliente As String, ByVal varFK_DRE As Integer, ByVal varFK_CAE As Integer, ByVal varMorada As String, ByVal varFK_CodigoPostal As Integer, ByVal varTelefone As String, ByVal varTelemovel As String, ByVal varFax As String, ByVal varEmail As String, ByVal varPortariaEscola As String, ByVal varDataPortaria As DateTime, ByVal varObsPortaria As String, ByVal varFK_Distrito As Integer, ByVal varFK_Concelho As Integer, ByVal varFK_Freguesia As Integer, ByVal varFK_OrgaoGestao As Integer, ByVal varNomeOrgaoGestao As String, ByVal varSexoOrgaoGestao As String, ByVal varFK_ServicosAdm As Integer, ByVal varNomeServicosAdm As String, ByVal varSexoServicosAdm As String, ByVal varNIF As Integer, ByVal varNIB As String, ByVal varFK_Natureza As Integer, ByVal varNumAlvara As String, ByVal varInicioActividade As DateTime, ByVal varNomeImpressao As String, ByVal varFK_TipoContratoME As Integer, ByVal varLocalidadeImpressao As String, ByVal varNiss As String, ByVal varNcga As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varTesoureiro As String, ByVal varSexoTesoureiro As String, ByVal varCapituloME As String, ByVal varDivisaoME As String, ByVal varSubDivisaoME As String, ByVal varEscolaMinME As String, ByVal varEscolaSecME As String, ByVal varCofreTesouraria As String, ByVal varIBAN As String, ByVal varBICSWIFT As String, ByVal varUsaContaTesouro As Boolean, ByVal varRefEscolaTransfBanco As String, ByVal varCodigoDGT As String)
        ' New() applies the class-level defaults, but every column except PK_Escola is assigned
        ' below, so none of those defaults reach the database. PK_Escola is left for the database
        ' to generate. Nullable Integer, DateTime and Boolean columns cannot receive NULL through
        ' this method. A DateTime argument given as Nothing arrives as DateTime.MinValue,
        ' 0001-01-01, not as NULL.
        Dim item As D_Escola = New D_Escola()
        ' An Integer argument is always stored as a value. A caller passing 0 therefore inserts 0,
        ' not NULL, for IDDaEscola, and the same holds for every Integer argument below.
        item.IDDaEscola = varIDDaEscola
        item.FK_EscolaMISI = varFK_EscolaMISI
        item.CodigoEscola = varCodigoEscola
        item.NomeEscola = varNomeEscola
        item.CodCliente = varCodCliente
        item.FK_DRE = varFK_DRE
        item.FK_CAE = varFK_CAE
        item.Morada = varMorada
        item.FK_CodigoPostal = varFK_CodigoPostal
        item.Telefone = varTelefone
        item.Telemovel = varTelemovel
        item.Fax = varFax
        item.Email = varEmail
        item.PortariaEscola = varPortariaEscola
        ' A caller that read DataPortaria from a row with no date passes 1900-01-01 back, and that
        ' date is inserted as a real value.
        item.DataPortaria = varDataPortaria
        item.ObsPortaria = varObsPortaria
        item.FK_Distrito = varFK_Distrito
        item.FK_Concelho = varFK_Concelho
        item.FK_Freguesia = varFK_Freguesia
        item.FK_OrgaoGestao = varFK_OrgaoGestao
        item.NomeOrgaoGestao = varNomeOrgaoGestao
        item.SexoOrgaoGestao = varSexoOrgaoGestao
        item.FK_ServicosAdm = varFK_ServicosAdm
        item.NomeServicosAdm = varNomeServicosAdm
        item.SexoServicosAdm = varSexoServicosAdm
        ' A NIF of 0 inserts 0. No path through Insert leaves NIF NULL.
        item.NIF = varNIF
        item.NIB = varNIB
        item.FK_Natureza = varFK_Natureza
        item.NumAlvara = varNumAlvara
        ' Inserted as given, 1900-01-01 included, so a missing start date becomes a stored one.
        item.InicioActividade = varInicioActividade
        item.NomeImpressao = varNomeImpressao
        item.FK_TipoContratoME = varFK_TipoContratoME
        item.LocalidadeImpressao = varLocalidadeImpressao
        item.Niss = varNiss
        item.Ncga = varNcga
        ' The four audit values are taken from the arguments as given, so the caller decides what
        ' they hold.
        item.CreatedOn = varCreatedOn
        ' CreatedBy comes from varCreatedBy. It is separate from the user name passed to Save at
        ' the end.
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Tesoureiro = varTesoureiro
        item.SexoTesoureiro = varSexoTesoureiro
        item.CapituloME = varCapituloME
        item.DivisaoME = varDivisaoME
        item.SubDivisaoME = varSubDivisaoME
        item.EscolaMinME = varEscolaMinME
        item.EscolaSecME = varEscolaSecME
        item.CofreTesouraria = varCofreTesouraria
        item.IBAN = varIBAN
        item.BICSWIFT = varBICSWIFT
        ' False inserts a stored False, so the new row's UsaContaTesouroHasValue reads True.
        item.UsaContaTesouro = varUsaContaTesouro
        item.RefEscolaTransfBanco = varRefEscolaTransfBanco
        item.CodigoDGT = varCodigoDGT
        ' Inside a web request the save runs under the signed-in user's name. Outside one, such as
        ' a service, a batch job or a test, the name comes from the thread principal. Either way
        ' the name is what Save receives as the acting user.
        If Not System.Web.HttpContext.Current Is Nothing Then
            ' The name comes from the identity of the current request's user.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' Thread.CurrentPrincipal is the identity attached to the running thread.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_Escola As Integer, ByVal varIDDaEscola As Integer, ByVal varFK_EscolaMISI As Integer, ByVal varCodigoEscola As String, ByVal varNomeEscola As String, ByVal varCodCliente As String, ByVal varFK_DRE As Integer, ByVal varFK_CAE As Integer, ByVal varMorada As String, ByVal varFK_CodigoPostal As Integer, ByVal varTelefone As String, ByVal varTelemovel As String, ByVal varFax As String, ByVal varEmail As String, ByVal varPortariaEscola As String, ByVal varDataPortaria As DateTime, ByVal varObsPortaria As String, ByVal varFK_Distrito As Integer, ByVal varFK_Concelho As Integer, ByVal varFK_Freguesia As Integer, ByVal varFK_OrgaoGestao As Integer, ByVal varNomeOrgaoGestao As String, ByVal varSexoOrgaoGestao As String, ByVal varFK_ServicosAdm As Integer, ByVal varNomeServicosAdm As String, ByVal varSexoServicosAdm As String, ByVal varNIF As Integer, ByVal varNIB As String, ByVal varFK_Natureza As Integer, ByVal varNumAlvara As String, ByVal varInicioActividade As DateTime, ByVal varNomeImpressao As String, ByVal varFK_TipoContratoME As Integer, ByVal varLocalidadeImpressao As String, ByVal varNiss As String, ByVal varNcga As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varTesoureiro As String, ByVal varSexoTesoureiro As String, ByVal varCapituloME As String, ByVal varDivisaoME As String, ByVal varSubDivisaoME As String, ByVal varEscolaMinME As String, ByVal varEscolaSecME As String, ByVal varCofreTesouraria As String, ByVal varIBAN As String, ByVal varBICSWIFT As String, ByVal varUsaContaTesouro As Boolean, ByVal varRefEscolaTransfBanco As String, ByVal varCodigoDGT As String)
        ' Builds a fresh object instead of loading the stored row, so every column is overwritten
        ' with the arguments, CreatedOn and CreatedBy included. Passing Nothing for a string
        ' writes NULL. An Integer, DateTime or Boolean argument always writes a value. A caller
        ' that supplies only the fields it changed therefore replaces all the others.
        Dim item As D_Escola = New D_Escola()
        ' Must be the key of the row to change. It is the only value that selects the row; every
        ' other argument is data to write.
        item.PK_Escola = varPK_Escola
        ' As in Insert, 0 overwrites the stored IDDaEscola with 0. An existing NULL cannot be kept
        ' through Update.
        item.IDDaEscola = varIDDaEscola
        item.FK_EscolaMISI = varFK_EscolaMISI
        item.CodigoEscola = varCodigoEscola
        item.NomeEscola = varNomeEscola
        item.CodCliente = varCodCliente
        item.FK_DRE = varFK_DRE
        item.FK_CAE = varFK_CAE
        item.Morada = varMorada
        item.FK_CodigoPostal = varFK_CodigoPostal
        item.Telefone = varTelefone
        item.Telemovel = varTelemovel
        item.Fax = varFax
        item.Email = varEmail
        item.PortariaEscola = varPortariaEscola
        ' Stored as given, so Update offers no way to put DataPortaria back to NULL.
        item.DataPortaria = varDataPortaria
        item.ObsPortaria = varObsPortaria
        item.FK_Distrito = varFK_Distrito
        item.FK_Concelho = varFK_Concelho
        item.FK_Freguesia = varFK_Freguesia
        item.FK_OrgaoGestao = varFK_OrgaoGestao
        item.NomeOrgaoGestao = varNomeOrgaoGestao
        item.SexoOrgaoGestao = varSexoOrgaoGestao
        item.FK_ServicosAdm = varFK_ServicosAdm
        item.NomeServicosAdm = varNomeServicosAdm
        item.SexoServicosAdm = varSexoServicosAdm
        ' A NIF passed as 0 replaces the stored number with 0.
        item.NIF = varNIF
        item.NIB = varNIB
        item.FK_Natureza = varFK_Natureza
        item.NumAlvara = varNumAlvara
        item.InicioActividade = varInicioActividade
        item.NomeImpressao = varNomeImpressao
        item.FK_TipoContratoME = varFK_TipoContratoME
        item.LocalidadeImpressao = varLocalidadeImpressao
        item.Niss = varNiss
        item.Ncga = varNcga
        ' Overwrites the stored creation audit values with whatever the caller passes, since the
        ' row is not read first.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        ' ModifiedOn is also taken from the argument. Nothing in this method stamps the current
        ' time.
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Tesoureiro = varTesoureiro
        item.SexoTesoureiro = varSexoTesoureiro
        item.CapituloME = varCapituloME
        item.DivisaoME = varDivisaoME
        item.SubDivisaoME = varSubDivisaoME
        item.EscolaMinME = varEscolaMinME
        item.EscolaSecME = varEscolaSecME
        item.CofreTesouraria = varCofreTesouraria
        item.IBAN = varIBAN
        item.BICSWIFT = varBICSWIFT
        ' False here overwrites a stored True.
        item.UsaContaTesouro = varUsaContaTesouro
        item.RefEscolaTransfBanco = varRefEscolaTransfBanco
        ' After this last assignment, every column in the schema has been written, PK_Escola
        ' included.
        item.CodigoDGT = varCodigoDGT
        ' Set after the assignments so Save updates the row keyed on PK_Escola. Without it the
        ' object keeps the new state from the constructor, and Save would insert a second row
        ' instead.
        item.IsNew = False
        ' Same choice of acting user as in Insert: the request's user when there is an
        ' HttpContext, otherwise the thread principal.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    #End Region
    
    #Region " Typed Columns "
    
        
    ''' <summary>
    ''' Index 0 must stay in step with the first Columns.Add in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_EscolaColumn() As TableSchema.TableColumn
        Get
            ' Going through Schema builds the table definition on first use, so this works before
            ' any D_Escola has been constructed.
            Return Schema.Columns(0)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 1, the second Add in GetTableSchema. The TableColumn returned carries DataType Int32
    ''' and IsNullable true.
    ''' </summary>
    Public Shared ReadOnly Property IDDaEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 2 is FK_EscolaMISI, a nullable Int32. The TableColumn carries those settings, where a
    ''' bare name would not.
    ''' </summary>
    Public Shared ReadOnly Property FK_EscolaMISIColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 3 is CodigoEscola, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 4 is NomeEscola, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 5 is CodCliente, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property CodClienteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 6 is FK_DRE, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_DREColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 7 is FK_CAE, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_CAEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 8 is Morada, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property MoradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 9 is FK_CodigoPostal, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_CodigoPostalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 10 is Telefone, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property TelefoneColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 11 is Telemovel, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property TelemovelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 12 is Fax, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property FaxColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 13 is Email, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property EmailColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 14 is PortariaEscola, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property PortariaEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Returns DataPortaria, the first DateTime column, declared nullable.
    ''' </summary>
    Public Shared ReadOnly Property DataPortariaColumn() As TableSchema.TableColumn
        Get
            ' Index 15 assumes the fifteen columns added before DataPortaria keep their order.
            Return Schema.Columns(15)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 16 is ObsPortaria, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property ObsPortariaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 17 is FK_Distrito, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_DistritoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 18 is FK_Concelho, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_ConcelhoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 19 is FK_Freguesia, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_FreguesiaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 20 is FK_OrgaoGestao, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_OrgaoGestaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 21 is NomeOrgaoGestao, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property NomeOrgaoGestaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 22 is SexoOrgaoGestao, AnsiString with MaxLength 2.
    ''' </summary>
    Public Shared ReadOnly Property SexoOrgaoGestaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 23 is FK_ServicosAdm, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_ServicosAdmColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 24 is NomeServicosAdm, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property NomeServicosAdmColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 25 is SexoServicosAdm, AnsiString with MaxLength 2.
    ''' </summary>
    Public Shared ReadOnly Property SexoServicosAdmColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 26 is NIF, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 27 is NIB, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property NIBColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(27)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 28 is FK_Natureza, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_NaturezaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(28)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 29 is NumAlvara, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property NumAlvaraColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(29)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 30 is InicioActividade, a nullable DateTime.
    ''' </summary>
    Public Shared ReadOnly Property InicioActividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(30)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 31 is NomeImpressao, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property NomeImpressaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(31)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 32 is FK_TipoContratoME, a nullable Int32.
    ''' </summary>
    Public Shared ReadOnly Property FK_TipoContratoMEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(32)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 33 is LocalidadeImpressao, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property LocalidadeImpressaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(33)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 34 is Niss, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property NissColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(34)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 35 is Ncga, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property NcgaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(35)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Returns CreatedOn, a nullable DateTime.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 36 is the first of the four audit columns, which run through ModifiedBy at 39.
            Return Schema.Columns(36)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 37 is CreatedBy, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(37)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 38 is ModifiedOn, a nullable DateTime.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(38)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 39 is ModifiedBy, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(39)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 40 is Tesoureiro, AnsiString with MaxLength 255.
    ''' </summary>
    Public Shared ReadOnly Property TesoureiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(40)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 41 is SexoTesoureiro, AnsiString with MaxLength 10.
    ''' </summary>
    Public Shared ReadOnly Property SexoTesoureiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(41)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 42 is CapituloME, AnsiString with MaxLength 10.
    ''' </summary>
    Public Shared ReadOnly Property CapituloMEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(42)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 43 is DivisaoME, AnsiString with MaxLength 10.
    ''' </summary>
    Public Shared ReadOnly Property DivisaoMEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(43)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 44 is SubDivisaoME, AnsiString with MaxLength 10.
    ''' </summary>
    Public Shared ReadOnly Property SubDivisaoMEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(44)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 45 is EscolaMinME, AnsiString with MaxLength 10.
    ''' </summary>
    Public Shared ReadOnly Property EscolaMinMEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(45)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 46 is EscolaSecME, AnsiString with MaxLength 10.
    ''' </summary>
    Public Shared ReadOnly Property EscolaSecMEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(46)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 47 is CofreTesouraria, AnsiString with MaxLength 250.
    ''' </summary>
    Public Shared ReadOnly Property CofreTesourariaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(47)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 48 is IBAN, AnsiString with MaxLength 100.
    ''' </summary>
    Public Shared ReadOnly Property IBANColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(48)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 49 is BICSWIFT, AnsiString with MaxLength 50.
    ''' </summary>
    Public Shared ReadOnly Property BICSWIFTColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(49)
        End Get
    End Property
    
        
    Public Shared ReadOnly Property UsaContaTesouroColumn() As TableSchema.TableColumn
        Get
            ' Index 50 is the only Boolean column.
            Return Schema.Columns(50)
        End Get
    End Property
    
        
    ''' <summary>
    ''' Index 51 is RefEscolaTransfBanco, AnsiString with MaxLength 100.
    ''' </summary>
    Public Shared ReadOnly Property RefEscolaTransfBancoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(51)
        End Get
    End Property
    
        
    ''' <summary>
    ''' 52 is the last index, for 53 columns in all. A new column needs an Add at the end of
    ''' GetTableSchema, a name in Columns, a property accessor, a typed accessor at index 53, and a
    ''' parameter in both Insert and Update.
    ''' </summary>
    Public Shared ReadOnly Property CodigoDGTColumn() As TableSchema.TableColumn
        Get
            ' The highest index any accessor reads. An index of 53 lies past the end of the list
            ' until a column is added after CodigoDGT.
            Return Schema.Columns(52)
        End Get
    End Property
    
    #End Region
    
    #Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used by GetColumnValue, SetColumnValue and LoadByParam. Each string
    ''' must equal a ColumnName set in GetTableSchema, or the lookup names a column the schema does
    ''' not have.
    ''' </summary>
    Public Structure Columns
        
         ''' <summary>
         ''' Visual Basic requires a Structure to declare at least one instance member, and Shared
         ''' fields do not count. This unused field is what lets the structure compile.
         ''' </summary>
         Dim x As Integer
         ''' <summary>
         ''' These are Shared fields, not constants. The accessors read them on every call, so an
         ''' assignment at run time changes the column name used by every D_Escola instance.
         ''' </summary>
         Public Shared PK_Escola As String = "PK_Escola"
         ''' <summary>
         ''' Each name here matches a ColumnName in GetTableSchema. Lookups go by name, not
         ''' position, so the order of these fields has no effect on the accessors.
         ''' </summary>
         Public Shared IDDaEscola As String = "IDDaEscola"
         ''' <summary>
         ''' Matches the column at index 2.
         ''' </summary>
         Public Shared FK_EscolaMISI As String = "FK_EscolaMISI"
         ''' <summary>
         ''' Matches index 3. The column-value constructor can take this field as its columnName.
         ''' </summary>
         Public Shared CodigoEscola As String = "CodigoEscola"
         ''' <summary>
         ''' Matches index 4.
         ''' </summary>
         Public Shared NomeEscola As String = "NomeEscola"
         ''' <summary>
         ''' Matches index 5.
         ''' </summary>
         Public Shared CodCliente As String = "CodCliente"
         ''' <summary>
         ''' Matches index 6.
         ''' </summary>
         Public Shared FK_DRE As String = "FK_DRE"
         ''' <summary>
         ''' Matches index 7.
         ''' </summary>
         Public Shared FK_CAE As String = "FK_CAE"
         ''' <summary>
         ''' Matches index 8.
         ''' </summary>
         Public Shared Morada As String = "Morada"
         ''' <summary>
         ''' Matches index 9.
         ''' </summary>
         Public Shared FK_CodigoPostal As String = "FK_CodigoPostal"
         ''' <summary>
         ''' Matches index 10.
         ''' </summary>
         Public Shared Telefone As String = "Telefone"
         ''' <summary>
         ''' Matches index 11.
         ''' </summary>
         Public Shared Telemovel As String = "Telemovel"
         ''' <summary>
         ''' Matches index 12.
         ''' </summary>
         Public Shared Fax As String = "Fax"
         ''' <summary>
         ''' Matches index 13.
         ''' </summary>
         Public Shared Email As String = "Email"
         ''' <summary>
         ''' Matches index 14.
         ''' </summary>
         Public Shared PortariaEscola As String = "PortariaEscola"
         ''' <summary>
         ''' Matches index 15, the first DateTime column.
         ''' </summary>
         Public Shared DataPortaria As String = "DataPortaria"
         ''' <summary>
         ''' Matches index 16.
         ''' </summary>
         Public Shared ObsPortaria As String = "ObsPortaria"
         ''' <summary>
         ''' Matches index 17.
         ''' </summary>
         Public Shared FK_Distrito As String = "FK_Distrito"
         ''' <summary>
         ''' Matches index 18.
         ''' </summary>
         Public Shared FK_Concelho As String = "FK_Concelho"
         ''' <summary>
         ''' Matches index 19.
         ''' </summary>
         Public Shared FK_Freguesia As String = "FK_Freguesia"
         ''' <summary>
         ''' Matches index 20.
         ''' </summary>
         Public Shared FK_OrgaoGestao As String = "FK_OrgaoGestao"
         ''' <summary>
         ''' Matches index 21.
         ''' </summary>
         Public Shared NomeOrgaoGestao As String = "NomeOrgaoGestao"
         ''' <summary>
         ''' Matches index 22.
         ''' </summary>
         Public Shared SexoOrgaoGestao As String = "SexoOrgaoGestao"
         ''' <summary>
         ''' Matches index 23.
         ''' </summary>
         Public Shared FK_ServicosAdm As String = "FK_ServicosAdm"
         ''' <summary>
         ''' Matches index 24.
         ''' </summary>
         Public Shared NomeServicosAdm As String = "NomeServicosAdm"
         ''' <summary>
         ''' Matches index 25.
         ''' </summary>
         Public Shared SexoServicosAdm As String = "SexoServicosAdm"
         ''' <summary>
         ''' Matches index 26.
         ''' </summary>
         Public Shared NIF As String = "NIF"
         ''' <summary>
         ''' Matches index 27.
         ''' </summary>
         Public Shared NIB As String = "NIB"
         ''' <summary>
         ''' Matches index 28.
         ''' </summary>
         Public Shared FK_Natureza As String = "FK_Natureza"
         ''' <summary>
         ''' Matches index 29.
         ''' </summary>
         Public Shared NumAlvara As String = "NumAlvara"
         ''' <summary>
         ''' Matches index 30.
         ''' </summary>
         Public Shared InicioActividade As String = "InicioActividade"
         ''' <summary>
         ''' Matches index 31.
         ''' </summary>
         Public Shared NomeImpressao As String = "NomeImpressao"
         ''' <summary>
         ''' Matches index 32.
         ''' </summary>
         Public Shared FK_TipoContratoME As String = "FK_TipoContratoME"
         ''' <summary>
         ''' Matches index 33.
         ''' </summary>
         Public Shared LocalidadeImpressao As String = "LocalidadeImpressao"
         ''' <summary>
         ''' Matches index 34.
         ''' </summary>
         Public Shared Niss As String = "Niss"
         ''' <summary>
         ''' Matches index 35.
         ''' </summary>
         Public Shared Ncga As String = "Ncga"
         ''' <summary>
         ''' Matches index 36, the first of the four audit columns.
         ''' </summary>
         Public Shared CreatedOn As String = "CreatedOn"
         ''' <summary>
         ''' Matches index 37.
         ''' </summary>
         Public Shared CreatedBy As String = "CreatedBy"
         ''' <summary>
         ''' Matches index 38.
         ''' </summary>
         Public Shared ModifiedOn As String = "ModifiedOn"
         ''' <summary>
         ''' Matches index 39.
         ''' </summary>
         Public Shared ModifiedBy As String = "ModifiedBy"
         ''' <summary>
         ''' Matches index 40.
         ''' </summary>
         Public Shared Tesoureiro As String = "Tesoureiro"
         ''' <summary>
         ''' Matches index 41.
         ''' </summary>
         Public Shared SexoTesoureiro As String = "SexoTesoureiro"
         ''' <summary>
         ''' Matches index 42.
         ''' </summary>
         Public Shared CapituloME As String = "CapituloME"
         ''' <summary>
         ''' Matches index 43.
         ''' </summary>
         Public Shared DivisaoME As String = "DivisaoME"
         ''' <summary>
         ''' Matches index 44.
         ''' </summary>
         Public Shared SubDivisaoME As String = "SubDivisaoME"
         ''' <summary>
         ''' Matches index 45.
         ''' </summary>
         Public Shared EscolaMinME As String = "EscolaMinME"
         ''' <summary>
         ''' Matches index 46.
         ''' </summary>
         Public Shared EscolaSecME As String = "EscolaSecME"
         ''' <summary>
         ''' Matches index 47.
         ''' </summary>
         Public Shared CofreTesouraria As String = "CofreTesouraria"
         ''' <summary>
         ''' Matches index 48.
         ''' </summary>
         Public Shared IBAN As String = "IBAN"
         ''' <summary>
         ''' Matches index 49.
         ''' </summary>
         Public Shared BICSWIFT As String = "BICSWIFT"
         ''' <summary>
         ''' Matches index 50, the only Boolean column.
         ''' </summary>
         Public Shared UsaContaTesouro As String = "UsaContaTesouro"
         ''' <summary>
         ''' Matches index 51.
         ''' </summary>
         Public Shared RefEscolaTransfBanco As String = "RefEscolaTransfBanco"
         ''' <summary>
         ''' Matches index 52, the last column. A new column's name belongs after this one.
         ''' </summary>
         Public Shared CodigoDGT As String = "CodigoDGT"
    End Structure
    #End Region
    
End Class
#End Region
End Namespace
