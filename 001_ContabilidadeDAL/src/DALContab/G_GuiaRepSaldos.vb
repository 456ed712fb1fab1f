Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' ActiveRecord class which wraps the G_GuiaRepSaldos table.
''' </summary>
<Serializable()> _
Public Class G_GuiaRepSaldos
    Inherits ActiveRecord(Of G_GuiaRepSaldos)
#Region "Constructors"
    ''' <summary>
    ''' Creates a new record with the defaults from SetDefaults. SetSQLProps runs first in every
    ''' constructor because applying defaults and loading a row both read the table schema.
    ''' </summary>
    Public Sub New()
        ' Insert and Update both build their record through this parameterless constructor. Any
        ' change to the defaults or to the new flag here therefore reaches both of those write
        ' paths.
        SetSQLProps()
        ' Defaults go through the InitSetDefaults wrapper, the same call used by the key and
        ' column-value constructors, so all three apply defaults in one way.
        InitSetDefaults()
        ' MarkNew flags the record for insertion, so a plain Save on a record built this way adds
        ' a row. Update clears this flag afterwards so that its own Save changes an existing row
        ' instead.
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Creates a new record without SetDefaults. When useDatabaseDefaults is true, ForceDefaults
    ''' applies the database defaults instead. When it is false, no defaults are applied at all and
    ''' every column starts empty.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The schema step is the same as in every other constructor. This overload differs only in
        ' which defaults it applies.
        SetSQLProps()
        ' Example: New G_GuiaRepSaldos(False) leaves every column empty. Each value property then
        ' reads its NULL placeholder, 0, 1 January 1900 or False, and each HasValue property reads
        ' False.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' Both branches reach this call, so this overload produces a new record whether or not the
        ' database defaults were forced.
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Private wrapper called by three constructors: the parameterless one, the key one and the
    ''' column-value one. The Boolean overload is the only constructor that does not call it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads the row whose primary key equals keyID. MarkNew is not called here, so the record's
    ''' new or existing state is left to the load.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' The key and column-value constructors build the schema and apply defaults in the same
        ' order as the parameterless constructor. Only the last step differs, a load here instead
        ' of MarkNew.
        SetSQLProps()
        InitSetDefaults()
        ' keyID is typed Object, so any value is accepted at compile time. The key column is
        ' declared Int32 in the schema, so an Integer is the value that matches it.
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads by any single column. columnName should be one of the names in Columns so that it
    ''' matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' Same first two steps as the key constructor. Only the lookup column differs.
        SetSQLProps()
        InitSetDefaults()
        ' The value is matched against the single named column. Pass a field of the Columns
        ' structure, such as Columns.NGuia, as the name so that it stays equal to the schema's
        ' ColumnName.
        LoadByParam(columnName,columnValue)
    End Sub
#End Region
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on first access, so shared members such as CreateQuery and the typed
    ''' column accessors work before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is Nothing until GetTableSchema assigns it the built table. The first
            ' read of Schema after that point finds it set and skips the build.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' After the first build, every read returns the same TableSchema.Table object.
            ' Queries, constructors and the typed column accessors all share that object.
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' The single entry point to schema setup, shared by the constructors and the Schema property.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' SetSQLProps is Protected and Shared so that both the instance constructors and the
        ' Shared Schema property can reach it, while GetTableSchema itself stays Private.
        GetTableSchema()
    End Sub
    
    ''' <summary>
    ''' Builds the table description column by column, stores it in BaseSchema and registers it with
    ''' the provider. The provider name and table name strings below must match the ones used in the
    ''' TableSchema.Table constructor.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The schema is built only while IsSchemaInitialized is false. Later calls, including the
        ' one from every constructor, skip the build and reuse BaseSchema.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("G_GuiaRepSaldos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in the order the typed column accessors index them. Add any new
            ' column at the end so the existing positions stay valid.
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            ' dbo is the owner schema name recorded for the table, alongside the table name and
            ' provider passed to the TableSchema.Table constructor above.
            tblSchema.SchemaName = "dbo"
            'columns
            Dim colvarPKGuiaRepSaldos As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            ' This name must equal the string in Columns.PK_GuiaRepSaldos, because the property
            ' reads and writes the value through that string.
            colvarPKGuiaRepSaldos.ColumnName = "PK_GuiaRepSaldos"
            colvarPKGuiaRepSaldos.DataType = DbType.Int32
            ' MaxLength is 0 for every non-string column in this schema. Only the AnsiString
            ' columns carry a length.
            colvarPKGuiaRepSaldos.MaxLength = 0
            ' The database assigns this key on insert. That is why Insert takes no key parameter
            ' and Update requires one.
            colvarPKGuiaRepSaldos.AutoIncrement = True
            colvarPKGuiaRepSaldos.IsNullable = False
            ' This is the only column marked as primary key and the only one declared not
            ' nullable. That is why its property reads a plain Integer and has no HasValue pair.
            colvarPKGuiaRepSaldos.IsPrimaryKey = True
            ' IsForeignKey is False on every column in this schema, including
            ' FK_FonteFinanciamento and FK_Escola. The schema therefore records no link to other
            ' tables, whatever the column names suggest.
            colvarPKGuiaRepSaldos.IsForeignKey = False
            ' IsReadOnly is False even for the auto-increment key, so the PK_GuiaRepSaldos setter
            ' can assign it. Update relies on that to choose the row it changes.
            colvarPKGuiaRepSaldos.IsReadOnly = False
            tblSchema.Columns.Add(colvarPKGuiaRepSaldos)
            
            Dim colvarNGuia As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNGuia.ColumnName = "NGuia"
            colvarNGuia.DataType = DbType.Int32
            colvarNGuia.MaxLength = 0
            colvarNGuia.AutoIncrement = False
            ' Every column from here to the end is nullable. Each non-string column gets a value
            ' property with a placeholder plus a HasValue property, and each string column gets
            ' only a value property.
            colvarNGuia.IsNullable = True
            colvarNGuia.IsPrimaryKey = False
            colvarNGuia.IsForeignKey = False
            colvarNGuia.IsReadOnly = False
            tblSchema.Columns.Add(colvarNGuia)
            
            Dim colvarFKFonteFinanciamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKFonteFinanciamento.ColumnName = "FK_FonteFinanciamento"
            ' Stored as Int32 and exposed as Integer. A NULL reads as 0, which
            ' FK_FonteFinanciamentoHasValue tells apart from a stored 0.
            colvarFKFonteFinanciamento.DataType = DbType.Int32
            colvarFKFonteFinanciamento.MaxLength = 0
            colvarFKFonteFinanciamento.AutoIncrement = False
            colvarFKFonteFinanciamento.IsNullable = True
            colvarFKFonteFinanciamento.IsPrimaryKey = False
            colvarFKFonteFinanciamento.IsForeignKey = False
            colvarFKFonteFinanciamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFonteFinanciamento)
            
            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarValor.ColumnName = "Valor"
            ' Valor is a Double column, so amounts are held as binary floating point. The Valor
            ' property reads 0 when the column is NULL.
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False
            tblSchema.Columns.Add(colvarValor)
            
            Dim colvarPagamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarPagamento.ColumnName = "Pagamento"
            ' Pagamento is a DateTime column. Its property maps NULL to 1 January 1900.
            colvarPagamento.DataType = DbType.DateTime
            colvarPagamento.MaxLength = 0
            colvarPagamento.AutoIncrement = False
            colvarPagamento.IsNullable = True
            colvarPagamento.IsPrimaryKey = False
            colvarPagamento.IsForeignKey = False
            colvarPagamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarPagamento)
            
            Dim colvarNReqFundos As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNReqFundos.ColumnName = "NReqFundos"
            ' NReqFundos, FK_Escola and AnoEconomico that follow are all nullable Int32 columns
            ' with the same 0 placeholder.
            colvarNReqFundos.DataType = DbType.Int32
            colvarNReqFundos.MaxLength = 0
            colvarNReqFundos.AutoIncrement = False
            colvarNReqFundos.IsNullable = True
            colvarNReqFundos.IsPrimaryKey = False
            colvarNReqFundos.IsForeignKey = False
            colvarNReqFundos.IsReadOnly = False
            tblSchema.Columns.Add(colvarNReqFundos)
            
            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKEscola)
            
            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            tblSchema.Columns.Add(colvarAnoEconomico)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' AnsiString marks a non-Unicode column. CreatedBy and ModifiedBy hold at most 50
            ' characters, while DeletedBy holds 255. A user name saved into CreatedBy or
            ' ModifiedBy has to fit the 50-character limit.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)
            
            Dim colvarDataDaGuia As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDataDaGuia.ColumnName = "DataDaGuia"
            colvarDataDaGuia.DataType = DbType.DateTime
            colvarDataDaGuia.MaxLength = 0
            colvarDataDaGuia.AutoIncrement = False
            colvarDataDaGuia.IsNullable = True
            colvarDataDaGuia.IsPrimaryKey = False
            colvarDataDaGuia.IsForeignKey = False
            colvarDataDaGuia.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataDaGuia)
            
            Dim colvarGuiaExportadaIGEFENoMes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarGuiaExportadaIGEFENoMes.ColumnName = "GuiaExportadaIGEFENoMes"
            ' GuiaExportadaIGEFENoMes is a nullable Int32 column. It reads 0 when NULL, and its
            ' HasValue property distinguishes a stored 0 from NULL.
            colvarGuiaExportadaIGEFENoMes.DataType = DbType.Int32
            colvarGuiaExportadaIGEFENoMes.MaxLength = 0
            colvarGuiaExportadaIGEFENoMes.AutoIncrement = False
            colvarGuiaExportadaIGEFENoMes.IsNullable = True
            colvarGuiaExportadaIGEFENoMes.IsPrimaryKey = False
            colvarGuiaExportadaIGEFENoMes.IsForeignKey = False
            colvarGuiaExportadaIGEFENoMes.IsReadOnly = False
            tblSchema.Columns.Add(colvarGuiaExportadaIGEFENoMes)
            
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarDeletedOn)
            
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 255
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarDeletedBy)
            
            Dim colvarTipoDeGuia As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarTipoDeGuia.ColumnName = "TipoDeGuia"
            colvarTipoDeGuia.DataType = DbType.AnsiString
            ' TipoDeGuia, DescricaoDUC and NumAutorizacaoGuia share the same 100-character
            ' AnsiString limit.
            colvarTipoDeGuia.MaxLength = 100
            colvarTipoDeGuia.AutoIncrement = False
            colvarTipoDeGuia.IsNullable = True
            colvarTipoDeGuia.IsPrimaryKey = False
            colvarTipoDeGuia.IsForeignKey = False
            colvarTipoDeGuia.IsReadOnly = False
            tblSchema.Columns.Add(colvarTipoDeGuia)
            
            Dim colvarDescricaoDUC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDescricaoDUC.ColumnName = "DescricaoDUC"
            colvarDescricaoDUC.DataType = DbType.AnsiString
            colvarDescricaoDUC.MaxLength = 100
            colvarDescricaoDUC.AutoIncrement = False
            colvarDescricaoDUC.IsNullable = True
            colvarDescricaoDUC.IsPrimaryKey = False
            colvarDescricaoDUC.IsForeignKey = False
            colvarDescricaoDUC.IsReadOnly = False
            tblSchema.Columns.Add(colvarDescricaoDUC)
            
            Dim colvarGuiaTipoPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarGuiaTipoPessoal.ColumnName = "GuiaTipoPessoal"
            ' This is the only Boolean column. Its property reads False when NULL, so
            ' GuiaTipoPessoalHasValue is needed to tell NULL from a stored False.
            colvarGuiaTipoPessoal.DataType = DbType.Boolean
            colvarGuiaTipoPessoal.MaxLength = 0
            colvarGuiaTipoPessoal.AutoIncrement = False
            colvarGuiaTipoPessoal.IsNullable = True
            colvarGuiaTipoPessoal.IsPrimaryKey = False
            colvarGuiaTipoPessoal.IsForeignKey = False
            colvarGuiaTipoPessoal.IsReadOnly = False
            tblSchema.Columns.Add(colvarGuiaTipoPessoal)
            
            Dim colvarNomeEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNomeEntidade.ColumnName = "NomeEntidade"
            colvarNomeEntidade.DataType = DbType.AnsiString
            ' The limits are 150 characters for NomeEntidade, 50 for NIFEntidade, and 250 each for
            ' MoradaEntidade and MotivoEntidade.
            colvarNomeEntidade.MaxLength = 150
            colvarNomeEntidade.AutoIncrement = False
            colvarNomeEntidade.IsNullable = True
            colvarNomeEntidade.IsPrimaryKey = False
            colvarNomeEntidade.IsForeignKey = False
            colvarNomeEntidade.IsReadOnly = False
            tblSchema.Columns.Add(colvarNomeEntidade)
            
            Dim colvarNIFEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNIFEntidade.ColumnName = "NIFEntidade"
            colvarNIFEntidade.DataType = DbType.AnsiString
            colvarNIFEntidade.MaxLength = 50
            colvarNIFEntidade.AutoIncrement = False
            colvarNIFEntidade.IsNullable = True
            colvarNIFEntidade.IsPrimaryKey = False
            colvarNIFEntidade.IsForeignKey = False
            colvarNIFEntidade.IsReadOnly = False
            tblSchema.Columns.Add(colvarNIFEntidade)
            
            Dim colvarMoradaEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarMoradaEntidade.ColumnName = "MoradaEntidade"
            colvarMoradaEntidade.DataType = DbType.AnsiString
            colvarMoradaEntidade.MaxLength = 250
            colvarMoradaEntidade.AutoIncrement = False
            colvarMoradaEntidade.IsNullable = True
            colvarMoradaEntidade.IsPrimaryKey = False
            colvarMoradaEntidade.IsForeignKey = False
            colvarMoradaEntidade.IsReadOnly = False
            tblSchema.Columns.Add(colvarMoradaEntidade)
            
            Dim colvarMotivoEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarMotivoEntidade.ColumnName = "MotivoEntidade"
            colvarMotivoEntidade.DataType = DbType.AnsiString
            colvarMotivoEntidade.MaxLength = 250
            colvarMotivoEntidade.AutoIncrement = False
            colvarMotivoEntidade.IsNullable = True
            colvarMotivoEntidade.IsPrimaryKey = False
            colvarMotivoEntidade.IsForeignKey = False
            colvarMotivoEntidade.IsReadOnly = False
            tblSchema.Columns.Add(colvarMotivoEntidade)
            
            Dim colvarNumAutorizacaoGuia As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNumAutorizacaoGuia.ColumnName = "NumAutorizacaoGuia"
            colvarNumAutorizacaoGuia.DataType = DbType.AnsiString
            colvarNumAutorizacaoGuia.MaxLength = 100
            colvarNumAutorizacaoGuia.AutoIncrement = False
            colvarNumAutorizacaoGuia.IsNullable = True
            colvarNumAutorizacaoGuia.IsPrimaryKey = False
            colvarNumAutorizacaoGuia.IsForeignKey = False
            colvarNumAutorizacaoGuia.IsReadOnly = False
            ' This is the last of the 24 Columns.Add calls. It sits at position 23, which is the
            ' index NumAutorizacaoGuiaColumn reads.
            tblSchema.Columns.Add(colvarNumAutorizacaoGuia)
            
            ' The schema is registered under the same provider name and table name it was built
            ' with. If either string changes here, it must change in the constructor call above as
            ' well. After registration, queries through this provider can look the table up by
            ' name.
            BaseSchema = tblSchema
            
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaRepSaldos",tblSchema)
        End If
    End Sub
    
    ''' <summary>
    ''' Going through Schema makes sure the table schema is built and registered before the query
    ''' uses it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query object built over the one shared schema, so each caller
        ' gets its own query instance.
        Return New Query(Schema)
    End Function
#End Region
#Region "Props"
    
    ''' <summary>
    ''' XML attribute names are the database column names, so serialized records use the same names
    ''' as the table.
    ''' </summary>
    <XmlAttribute("PK_GuiaRepSaldos")> _
    Public Property PK_GuiaRepSaldos As Integer
        Get
            ' The key is read as a plain Integer because its column is not nullable. There is no
            ' placeholder or HasValue pair for it.
            Return GetColumnValue(Of Integer)(Columns.PK_GuiaRepSaldos)
        End Get
        Set(ByVal value As Integer)
            ' Update sets the key through here to pick the row to change. Insert never calls this
            ' setter, so the database can assign the key.
            SetColumnValue(Columns.PK_GuiaRepSaldos, value)
        End Set
    End Property
    
    
    ''' <summary>
    ''' Columns.NGuia and the schema's ColumnName are both NGuia, and the XmlAttribute name repeats
    ''' the same string.
    ''' </summary>
    <XmlAttribute("NGuia")> _
    Public Property NGuia As Integer
        Get
            ' A NULL column reads as 0, exactly like a stored 0, so use NGuiaHasValue to tell them
            ' apart. Every nullable value property in this class follows the same rule. NULL
            ' integers and Valor read as 0, NULL dates read as 1 January 1900, and a NULL
            ' GuiaTipoPessoal reads as False.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.NGuia) Is Nothing, CType(0, Integer), GetColumnValue(Of System.Nullable(Of Integer))(Columns.NGuia))
        End Get
        Set(ByVal value As Integer)
            ' The setter takes a plain Integer, so it always stores a value. To store NULL, set
            ' NGuiaHasValue to False instead.
            SetColumnValue(Columns.NGuia, value)
        End Set
    End Property
    
    ''' <summary>
    ''' The HasValue properties are left out of XML, so only the value properties are serialized. A
    ''' NULL column is therefore written as its placeholder, 0 or 1 January 1900. Reading that XML
    ''' back sets a real value in the column rather than NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NGuiaHasValue As Boolean
        Get
            ' True when the column holds a value, false when it is NULL.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.NGuia) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Setting false stores NULL. Setting true stores the placeholder only when the column
            ' is currently NULL, and an existing value is left as it is, so setting true twice
            ' never resets a value. Every HasValue property follows this rule, using 0 for
            ' numbers, 1 January 1900 for dates and False for GuiaTipoPessoal.
            If Not value Then
                SetColumnValue(Columns.NGuia, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Integer))(Columns.NGuia) Is Nothing Then
                ' Example: with NGuia NULL, setting NGuiaHasValue to True stores 0. NGuia then
                ' reads 0 and NGuiaHasValue reads True. If NGuia already held 7, the same
                ' assignment leaves the 7 in place.
                SetColumnValue(Columns.NGuia, CType(0, Integer))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("FK_FonteFinanciamento")> _
    Public Property FK_FonteFinanciamento As Integer
        Get
            ' A 0 from this getter can mean NULL or a stored 0. Check
            ' FK_FonteFinanciamentoHasValue when the difference matters, for example before
            ' treating 0 as a real reference.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento) Is Nothing, CType(0, Integer), GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento))
        End Get
        Set(ByVal value As Integer)
            ' Like every non-string setter here, this stores the given value as is. It never
            ' stores NULL.
            SetColumnValue(Columns.FK_FonteFinanciamento, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_FonteFinanciamentoHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                ' Passing Nothing stores NULL in the column, which its nullable schema entry
                ' allows.
                SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_FonteFinanciamento) Is Nothing Then
                SetColumnValue(Columns.FK_FonteFinanciamento, CType(0, Integer))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("Valor")> _
    Public Property Valor As Double
        Get
            ' Example: a NULL Valor reads 0.0 here. Summing Valor over several records therefore
            ' counts NULL amounts as zero unless ValorHasValue is checked first.
            Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor) Is Nothing,CType(0,Double),GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor))
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor) Is Nothing Then
                ' The placeholder for Valor is zero, the same value its getter reports for NULL.
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property
    
    
    <XmlAttribute("Pagamento")> _
    Public Property Pagamento As DateTime
        Get
            ' 1 January 1900 stands in for NULL. A payment actually dated that day cannot be told
            ' apart from a missing one except through PagamentoHasValue.
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Pagamento) Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Pagamento))
        End Get
        Set(ByVal value As DateTime)
            ' The setter passes the DateTime to SetColumnValue unchanged, time part included.
            SetColumnValue(Columns.Pagamento, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property PagamentoHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Pagamento) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.Pagamento, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Pagamento) Is Nothing Then
                ' The placeholder written here equals the value the Pagamento getter returns for
                ' NULL. After this call Pagamento reads the same as before, but PagamentoHasValue
                ' turns True.
                SetColumnValue(Columns.Pagamento, CType(New DateTime(1900, 1, 1), DateTime))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("NReqFundos")> _
    Public Property NReqFundos As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.NReqFundos) Is Nothing, CType(0, Integer), GetColumnValue(Of System.Nullable(Of Integer))(Columns.NReqFundos))
        End Get
        Set(ByVal value As Integer)
            ' NReqFundos follows the same setter rule as the other Integer columns: a value always
            ' goes in, and NULL only through NReqFundosHasValue.
            SetColumnValue(Columns.NReqFundos, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property NReqFundosHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.NReqFundos) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.NReqFundos, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Integer))(Columns.NReqFundos) Is Nothing Then
                SetColumnValue(Columns.NReqFundos, CType(0, Integer))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola As Integer
        Get
            ' FK_Escola uses the same getter, setter and HasValue pattern as
            ' FK_FonteFinanciamento. A 0 here does not by itself mean the column is NULL.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing, CType(0, Integer), GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                SetColumnValue(Columns.FK_Escola, CType(0, Integer))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico As Integer
        Get
            ' A NULL AnoEconomico reads as 0. Test AnoEconomicoHasValue rather than comparing with
            ' 0 when NULL must be detected.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing, CType(0, Integer), GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                SetColumnValue(Columns.AnoEconomico, CType(0, Integer))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            ' CreatedOn uses the same 1 January 1900 placeholder as the other DateTime columns, so
            ' the date reads the same for NULL as for a row stored with that date.
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            ' String columns get no placeholder and no HasValue pair. The value comes straight
            ' from GetColumnValue(Of String), so a NULL column can read back as Nothing.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            ' The string is passed through unchanged. This setter does not compare it with the
            ' 50-character limit set in the schema.
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    
    
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                ' The placeholder for ModifiedOn is the same 1 January 1900 used by the ModifiedOn
                ' getter, keeping the read value steady across this call.
                SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    
    
    <XmlAttribute("DataDaGuia")> _
    Public Property DataDaGuia As DateTime
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataDaGuia) Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataDaGuia))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataDaGuia, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property DataDaGuiaHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataDaGuia) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.DataDaGuia, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataDaGuia) Is Nothing Then
                SetColumnValue(Columns.DataDaGuia, CType(New DateTime(1900, 1, 1), DateTime))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("GuiaExportadaIGEFENoMes")> _
    Public Property GuiaExportadaIGEFENoMes As Integer
        Get
            ' GuiaExportadaIGEFENoMes reads 0 when NULL, like the other Integer columns.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.GuiaExportadaIGEFENoMes) Is Nothing, CType(0, Integer), GetColumnValue(Of System.Nullable(Of Integer))(Columns.GuiaExportadaIGEFENoMes))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.GuiaExportadaIGEFENoMes, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property GuiaExportadaIGEFENoMesHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.GuiaExportadaIGEFENoMes) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.GuiaExportadaIGEFENoMes, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Integer))(Columns.GuiaExportadaIGEFENoMes) Is Nothing Then
                SetColumnValue(Columns.GuiaExportadaIGEFENoMes, CType(0, Integer))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                SetColumnValue(Columns.DeletedOn, CType(New DateTime(1900, 1, 1), DateTime))
            End If
        End Set
    End Property
    
    
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
        Get
            ' DeletedBy is read as a plain string, with no placeholder. It allows up to 255
            ' characters, unlike the 50 of CreatedBy and ModifiedBy.
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
    
    
    <XmlAttribute("TipoDeGuia")> _
    Public Property TipoDeGuia As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoDeGuia)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoDeGuia, value)
        End Set
    End Property
    
    
    <XmlAttribute("DescricaoDUC")> _
    Public Property DescricaoDUC As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoDUC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoDUC, value)
        End Set
    End Property
    
    
    <XmlAttribute("GuiaTipoPessoal")> _
    Public Property GuiaTipoPessoal As Boolean
        Get
            ' NULL reads as False, so a False from this getter may be a stored False or a NULL.
            Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.GuiaTipoPessoal) Is Nothing, False, GetColumnValue(Of System.Nullable(Of Boolean))(Columns.GuiaTipoPessoal))
        End Get
        Set(ByVal value As Boolean)
            ' A Boolean parameter can only store True or False. NULL is set through
            ' GuiaTipoPessoalHasValue.
            SetColumnValue(Columns.GuiaTipoPessoal, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property GuiaTipoPessoalHasValue As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.GuiaTipoPessoal) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.GuiaTipoPessoal, Nothing)
            ElseIf value And GetColumnValue(Of System.Nullable(Of Boolean))(Columns.GuiaTipoPessoal) Is Nothing Then
                ' False is the placeholder. After this call GuiaTipoPessoal still reads False, but
                ' the column now holds a value instead of NULL.
                SetColumnValue(Columns.GuiaTipoPessoal, False)
            End If
        End Set
    End Property
    
    
    <XmlAttribute("NomeEntidade")> _
    Public Property NomeEntidade As String
        Get
            ' NomeEntidade and the other Entidade strings below follow the plain string pattern:
            ' no placeholder, no HasValue pair, and values passed through unchanged.
            Return GetColumnValue(Of String)(Columns.NomeEntidade)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeEntidade, value)
        End Set
    End Property
    
    
    <XmlAttribute("NIFEntidade")> _
    Public Property NIFEntidade As String
        Get
            Return GetColumnValue(Of String)(Columns.NIFEntidade)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIFEntidade, value)
        End Set
    End Property
    
    
    <XmlAttribute("MoradaEntidade")> _
    Public Property MoradaEntidade As String
        Get
            Return GetColumnValue(Of String)(Columns.MoradaEntidade)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.MoradaEntidade, value)
        End Set
    End Property
    
    
    <XmlAttribute("MotivoEntidade")> _
    Public Property MotivoEntidade As String
        Get
            Return GetColumnValue(Of String)(Columns.MotivoEntidade)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.MotivoEntidade, value)
        End Set
    End Property
    
    
    <XmlAttribute("NumAutorizacaoGuia")> _
    Public Property NumAutorizacaoGuia As String
        Get
            Return GetColumnValue(Of String)(Columns.NumAutorizacaoGuia)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NumAutorizacaoGuia, value)
        End Set
    End Property
    
#End Region
#Region "Active Record Methods"
    
    ''' <summary>
    ''' Parameters follow the schema's column order with PK_GuiaRepSaldos left out, and callers pass
    ''' them by position. Adding or reordering a column therefore changes this signature for every
    ''' caller. The method is a Sub, so it returns neither the record nor the key the database
    ''' assigned.
    ''' </summary>
    Public Shared Sub Insert(
ByVal varNGuia As Integer, 
ByVal varFK_FonteFinanciamento As Integer, 
ByVal varValor As Double, 
ByVal varPagamento As DateTime, 
ByVal varNReqFundos As Integer, 
ByVal varFK_Escola As Integer, 
ByVal varAnoEconomico As Integer, 
ByVal varCreatedOn As DateTime, 
ByVal varCreatedBy As String, 
ByVal varModifiedOn As DateTime, 
ByVal varModifiedBy As String, 
ByVal varDataDaGuia As DateTime, 
ByVal varGuiaExportadaIGEFENoMes As Integer, 
ByVal varDeletedOn As DateTime, 
ByVal varDeletedBy As String, 
ByVal varTipoDeGuia As String, 
ByVal varDescricaoDUC As String, 
ByVal varGuiaTipoPessoal As Boolean, 
ByVal varNomeEntidade As String, 
ByVal varNIFEntidade As String, 
ByVal varMoradaEntidade As String, 
ByVal varMotivoEntidade As String, 
ByVal varNumAutorizacaoGuia As String)
        ' The parameterless constructor runs SetDefaults and marks the record new, and then every
        ' property below overwrites its default. PK_GuiaRepSaldos is not set because the database
        ' assigns it. The numeric, date and Boolean parameters are not nullable, so through this
        ' method those columns always receive a value and are never stored as NULL. Only the
        ' string parameters can carry Nothing.
        Dim item As G_GuiaRepSaldos = New G_GuiaRepSaldos
        
        item.NGuia = varNGuia
        
        item.FK_FonteFinanciamento = varFK_FonteFinanciamento
        
        item.Valor = varValor
        
        item.Pagamento = varPagamento
        
        item.NReqFundos = varNReqFundos
        
        item.FK_Escola = varFK_Escola
        
        item.AnoEconomico = varAnoEconomico
        
        ' CreatedOn and ModifiedOn are taken from the caller like any other column. Insert itself
        ' does not compute either date.
        item.CreatedOn = varCreatedOn
        
        ' CreatedBy is set from the caller's argument. It is separate from the user name passed to
        ' Save at the end of this method.
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DataDaGuia = varDataDaGuia
        
        item.GuiaExportadaIGEFENoMes = varGuiaExportadaIGEFENoMes
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        item.TipoDeGuia = varTipoDeGuia
        
        item.DescricaoDUC = varDescricaoDUC
        
        ' GuiaTipoPessoal receives True or False here, never NULL.
        item.GuiaTipoPessoal = varGuiaTipoPessoal
        
        item.NomeEntidade = varNomeEntidade
        
        item.NIFEntidade = varNIFEntidade
        
        item.MoradaEntidade = varMoradaEntidade
        
        item.MotivoEntidade = varMotivoEntidade
        
        item.NumAutorizacaoGuia = varNumAutorizacaoGuia
        
    
        ' The user name given to Save comes from the web request when one is running. Outside an
        ' ASP.NET request it comes from the thread's current principal. Update makes the same
        ' choice, so both paths record the acting user the same way.
        If Not System.Web.HttpContext.Current Is Nothing Then
            ' HttpContext.Current is Nothing outside an ASP.NET request, for example in a console
            ' or service process, and that is what sends control to the Else branch.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' Thread.CurrentPrincipal supplies the identity for code that runs outside a web
            ' request.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Takes the key first, then the same parameters in the same order as Insert. Like Insert, it
    ''' is a Sub and returns nothing to the caller.
    ''' </summary>
    Public Shared Sub Update(
ByVal varPK_GuiaRepSaldos As Integer, 
ByVal varNGuia As Integer, 
ByVal varFK_FonteFinanciamento As Integer, 
ByVal varValor As Double, 
ByVal varPagamento As DateTime, 
ByVal varNReqFundos As Integer, 
ByVal varFK_Escola As Integer, 
ByVal varAnoEconomico As Integer, 
ByVal varCreatedOn As DateTime, 
ByVal varCreatedBy As String, 
ByVal varModifiedOn As DateTime, 
ByVal varModifiedBy As String, 
ByVal varDataDaGuia As DateTime, 
ByVal varGuiaExportadaIGEFENoMes As Integer, 
ByVal varDeletedOn As DateTime, 
ByVal varDeletedBy As String, 
ByVal varTipoDeGuia As String, 
ByVal varDescricaoDUC As String, 
ByVal varGuiaTipoPessoal As Boolean, 
ByVal varNomeEntidade As String, 
ByVal varNIFEntidade As String, 
ByVal varMoradaEntidade As String, 
ByVal varMotivoEntidade As String, 
ByVal varNumAutorizacaoGuia As String)
        ' The record starts as a new one carrying defaults from the parameterless constructor. The
        ' assignments below replace those defaults, and the IsNew assignment further down turns
        ' the Save into an update.
        Dim item As G_GuiaRepSaldos = New G_GuiaRepSaldos
        
        ' This key is the only value used to find the row to update, so it must name an existing
        ' row.
        item.PK_GuiaRepSaldos = varPK_GuiaRepSaldos
        
        item.NGuia = varNGuia
        
        item.FK_FonteFinanciamento = varFK_FonteFinanciamento
        
        item.Valor = varValor
        
        ' As with Insert, the value parameters cannot carry NULL. Update therefore overwrites a
        ' NULL Pagamento, or any other NULL non-string column, with the value passed.
        item.Pagamento = varPagamento
        
        item.NReqFundos = varNReqFundos
        
        item.FK_Escola = varFK_Escola
        
        item.AnoEconomico = varAnoEconomico
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DataDaGuia = varDataDaGuia
        
        item.GuiaExportadaIGEFENoMes = varGuiaExportadaIGEFENoMes
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        item.TipoDeGuia = varTipoDeGuia
        
        item.DescricaoDUC = varDescricaoDUC
        
        ' GuiaTipoPessoal is written as True or False. A row that held NULL in this column no
        ' longer does after Update.
        item.GuiaTipoPessoal = varGuiaTipoPessoal
        
        item.NomeEntidade = varNomeEntidade
        
        item.NIFEntidade = varNIFEntidade
        
        item.MoradaEntidade = varMoradaEntidade
        
        item.MotivoEntidade = varMotivoEntidade
        
        ' Every column has now been assigned from an argument. String arguments passed as Nothing
        ' are the only way Update can leave a column without a value.
        item.NumAutorizacaoGuia = varNumAutorizacaoGuia
        
        ' Marking the record as not new makes Save issue an UPDATE keyed on PK_GuiaRepSaldos
        ' instead of an INSERT. Without this line the call would add a new row. The record is
        ' never loaded from the database first, so every column of the row is overwritten with the
        ' arguments, including CreatedOn, CreatedBy, DeletedOn and DeletedBy. Callers must pass
        ' the current values of any column they mean to keep.
        item.IsNew = False
        ' Same user selection as in Insert; this is the name Save records for the change.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
#Region "Typed Columns"
    
    Public Shared ReadOnly Property PK_GuiaRepSaldosColumn() As TableSchema.TableColumn
        Get
            ' Each typed column accessor reads Schema.Columns by position, so it depends on the
            ' exact order of the Columns.Add calls in GetTableSchema: PK_GuiaRepSaldos at 0
            ' through NumAutorizacaoGuia at 23. Inserting, removing or reordering a column there
            ' shifts every later index, and the accessor then returns the wrong column without any
            ' error. For example, a column added before NGuia would make NGuiaColumn return
            ' FK_FonteFinanciamento.
            Return Schema.Columns(0)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 1 is the second Columns.Add call, NGuia.
    ''' </summary>
    Public Shared ReadOnly Property NGuiaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 3 is Valor, the fourth column added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property PagamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property NReqFundosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 9 is CreatedBy. The columns CreatedOn, CreatedBy, ModifiedOn and ModifiedBy sit at
    ''' positions 8 to 11.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    
    Public Shared ReadOnly Property DataDaGuiaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    
    Public Shared ReadOnly Property GuiaExportadaIGEFENoMesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property
    
    ''' <summary>
    ''' DeletedOn and DeletedBy are at 14 and 15, after DataDaGuia at 12 and GuiaExportadaIGEFENoMes
    ''' at 13.
    ''' </summary>
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property
    
    Public Shared ReadOnly Property TipoDeGuiaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property
    
    Public Shared ReadOnly Property DescricaoDUCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 18 is GuiaTipoPessoal, the only Boolean column.
    ''' </summary>
    Public Shared ReadOnly Property GuiaTipoPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property
    
    Public Shared ReadOnly Property NomeEntidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property
    
    Public Shared ReadOnly Property NIFEntidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property
    
    Public Shared ReadOnly Property MoradaEntidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property
    
    Public Shared ReadOnly Property MotivoEntidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property
    
    Public Shared ReadOnly Property NumAutorizacaoGuiaColumn() As TableSchema.TableColumn
        Get
            ' Index 23 is the last position, since GetTableSchema adds 24 columns. An index of 24
            ' or higher would fall outside the collection.
            Return Schema.Columns(23)
        End Get
    End Property
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' Column names used by GetColumnValue, SetColumnValue and LoadByParam. Values are looked up by
    ''' these strings, so each must equal the ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one instance field. This field
        ''' exists only to meet that rule. Without it the structure no longer compiles, even though
        ''' every name below is Shared.
        ''' </summary>
        Dim x as integer
        ''' <summary>
        ''' These are ordinary Shared fields rather than Const or ReadOnly. An assignment anywhere
        ''' in the program would change the name that every property of this class uses for that
        ''' column.
        ''' </summary>
        Public Shared PK_GuiaRepSaldos As String = "PK_GuiaRepSaldos"
        ''' <summary>
        ''' The names are listed in the same order as the Columns.Add calls, but only the strings
        ''' matter for lookups. Their order inside this structure has no effect.
        ''' </summary>
        Public Shared NGuia As String = "NGuia"
        Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
        Public Shared Valor As String = "Valor"
        Public Shared Pagamento As String = "Pagamento"
        Public Shared NReqFundos As String = "NReqFundos"
        ''' <summary>
        ''' FK_Escola keeps the underscore form used by the database column name, as
        ''' FK_FonteFinanciamento and PK_GuiaRepSaldos do.
        ''' </summary>
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DataDaGuia As String = "DataDaGuia"
        Public Shared GuiaExportadaIGEFENoMes As String = "GuiaExportadaIGEFENoMes"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared TipoDeGuia As String = "TipoDeGuia"
        Public Shared DescricaoDUC As String = "DescricaoDUC"
        Public Shared GuiaTipoPessoal As String = "GuiaTipoPessoal"
        Public Shared NomeEntidade As String = "NomeEntidade"
        Public Shared NIFEntidade As String = "NIFEntidade"
        Public Shared MoradaEntidade As String = "MoradaEntidade"
        Public Shared MotivoEntidade As String = "MotivoEntidade"
        ''' <summary>
        ''' Last name in the structure, matching the last column added to the schema at position 23.
        ''' </summary>
        Public Shared NumAutorizacaoGuia As String = "NumAutorizacaoGuia"
        
    End Structure
#End Region
End Class
End Namespace
