Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_LancamentoPOC_2020 table.
''' </summary>
<Serializable()> _
Public Class M_LancamentoPOC_2020
    Inherits ActiveRecord(Of M_LancamentoPOC_2020)
    ''' <summary>
    ''' Insert and Update both build their record through this parameterless constructor.
    ''' XmlSerializer can only create a type through a public parameterless constructor, so a record
    ''' read back from XML also starts here. That means it gets the same defaults and is marked new
    ''' before the serializer assigns its attributes through the property setters.
    ''' </summary>
    Sub New()
        ' The schema must exist before any column is read or written, so every constructor calls
        ' SetSQLProps first.
        Me.SetSQLProps()
        ' This runs after SetSQLProps and before MarkNew, the same order that New(keyID) and
        ' New(columnName, columnValue) use. Any column the caller never assigns afterwards keeps
        ' whatever this step leaves in it. For Update, which assigns every column, that leftover
        ' is overwritten anyway.
        Me.InitSetDefaults()
        ' Marking the record new comes last, so it is not undone by the steps above. Update builds
        ' through this constructor as well, then clears IsNew itself so that its Save writes over
        ' an existing row instead of adding one.
        MarkNew()
    End Sub
    ''' <summary>
    ''' With True, ForceDefaults is called. With False, no defaults are applied at all, because this
    ''' constructor skips InitSetDefaults. In both cases the record is marked new, so Save inserts
    ''' it.
    ''' </summary>
    Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The schema comes first, as in the other three constructors. This overload differs from
        ' New() only in which defaults step it runs.
        Me.SetSQLProps()
        ' Only True takes this branch. With False, neither ForceDefaults nor the SetDefaults call
        ' in InitSetDefaults runs, so the record starts with no defaults applied at all.
        If useDatabaseDefaults = True Then
            ' This takes the place of InitSetDefaults for this overload. No constructor calls both
            ' ForceDefaults and SetDefaults.
            ForceDefaults()
        End If
        ' Both branches of the If reach this line, so the flag never decides whether the record
        ' counts as new. It only decides which defaults it starts with.
        MarkNew()
    End Sub
    ''' <summary>
    ''' Used by every constructor except New(Boolean), so those constructors start from the same
    ''' defaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        ' New(), New(keyID) and New(columnName, columnValue) all reach SetDefaults only through
        ' this one call. A change made here reaches all three, and New(Boolean) is not affected.
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Loads one row by primary key. The schema is built and the defaults are set before LoadByKey
    ''' runs.
    ''' </summary>
    Sub New(ByVal keyID As Object)
        ' keyID is typed Object, so the compiler accepts any value. The column this class declares
        ' as its key is the Int32 PK_LancamentoPOC.
        Me.SetSQLProps()
        ' Defaults are set before the load, so the values LoadByKey applies come on top of them,
        ' not the other way round.
        InitSetDefaults()
        ' Unlike New() and New(Boolean), this constructor does not call MarkNew. What state the
        ' record ends in is left to LoadByKey.
        LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' Loads by a single column and value. Pass one of the Columns names as columnName, so the name
    ''' matches the schema.
    ''' </summary>
    Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' The order is the same as in New(keyID): schema first, then defaults, then the load.
        Me.SetSQLProps()
        InitSetDefaults()
        ' columnValue is typed Object, and nothing in this constructor compares its type with the
        ' DataType declared for the column. As in New(keyID), MarkNew is not called here.
        LoadByParam(columnName, columnValue)
    End Sub
    ''' <summary>
    ''' Builds the table schema on first use. Later calls do nothing because GetTableSchema checks
    ''' IsSchemaInitialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' GetTableSchema is Private, so this Protected Shared wrapper is how the constructors and
        ' the Schema property reach it. Once the table is built, each call costs only the
        ' IsSchemaInitialized check inside GetTableSchema.
        GetTableSchema()
    End Sub
    ''' <summary>
    ''' Lets shared members such as CreateQuery and the column accessors work before any instance
    ''' exists, by building the schema while BaseSchema is still Nothing.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' The first build assigns BaseSchema, and GetTableSchema assigns it only inside its
            ' guarded block. After that, this test is False and the branch is skipped.
            If BaseSchema Is Nothing Then
                ' This goes through SetSQLProps rather than calling GetTableSchema directly, so
                ' instance construction and shared access use the same route to build the table.
                SetSQLProps()
            End If
            ' This returns whatever BaseSchema holds. Query objects from CreateQuery and the
            ' column accessors below all read their columns from this table.
            Return BaseSchema
        End Get
    End Property
    ''' <summary>
    ''' Declares all 39 columns in table order and runs only while IsSchemaInitialized is False. The
    ''' order is load-bearing, because the "Schema and Query Accessor" region reads Schema.Columns
    ''' by index. Each column's DataType, MaxLength and IsNullable here is what this class uses for
    ''' the table, so a change to the table has to be mirrored here.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' When this is False, the whole body runs: the column declarations, the BaseSchema
        ' assignment and the provider registration. When it is True, the method does nothing.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_LancamentoPOC_2020", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty, and every block below appends to it with Add. A
            ' column's index therefore depends only on where its block sits in this method, and
            ' the accessor region relies on that.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPKLancamentoPOC As New TableSchema.TableColumn(schemaTable)
            ' Index 0, returned by PK_LancamentoPOCColumn. This string must equal
            ' Columns.PK_LancamentoPOC, because the key property reads and writes the column under
            ' that name.
            colvarPKLancamentoPOC.ColumnName = "PK_LancamentoPOC"
            ' Int32 matches the Integer type of the PK_LancamentoPOC property and of Update's
            ' varPK_LancamentoPOC argument.
            colvarPKLancamentoPOC.DataType = DbType.Int32
            ' MaxLength 0 is used for every column that is not a string. Only the six AnsiString
            ' columns declare a positive length.
            colvarPKLancamentoPOC.MaxLength = 0
            ' The value is generated by the database. That is why Insert never passes or assigns
            ' PK_LancamentoPOC, while Update must receive it.
            colvarPKLancamentoPOC.AutoIncrement = True
            ' This is the only column declared not nullable. It is also the only property without
            ' a HasValue companion and without a placeholder branch in its getter.
            colvarPKLancamentoPOC.IsNullable = False
            ' This is the single primary key in the schema, the column that New(keyID) loads by
            ' and that Update identifies its target row by.
            colvarPKLancamentoPOC.IsPrimaryKey = True
            ' IsForeignKey is False on every column, including those whose names start with FK_ or
            ' Fk_. As far as this schema is concerned, the table declares no relationships; those
            ' links are plain nullable Int32 columns.
            colvarPKLancamentoPOC.IsForeignKey = False
            ' IsReadOnly is False on all 39 columns, the generated key included.
            colvarPKLancamentoPOC.IsReadOnly = False
            ' This is the first Add, so the key lands at Columns(0).
            schemaTable.Columns.Add(colvarPKLancamentoPOC)
            ' From here down, every column is declared nullable, so each one has a NULL state. The
            ' typed getters hide that state behind 0, False or 1 January 1900.
            Dim colvarFKEncargo As New TableSchema.TableColumn(schemaTable)
            ' Index 1, returned by FK_EncargoColumn. This is the first of many Int32 link columns
            ' that share one pattern: nullable, not flagged as a foreign key, and exposed as an
            ' Integer property plus a Boolean HasValue property.
            colvarFKEncargo.ColumnName = "FK_Encargo"
            ' Because the column is Int32 and nullable, the FK_Encargo getter reads it through
            ' Nullable(Of Integer) instead of a plain Integer.
            colvarFKEncargo.DataType = DbType.Int32
            colvarFKEncargo.MaxLength = 0
            colvarFKEncargo.AutoIncrement = False
            colvarFKEncargo.IsNullable = True
            colvarFKEncargo.IsPrimaryKey = False
            colvarFKEncargo.IsForeignKey = False
            colvarFKEncargo.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEncargo)
            Dim colvarDataLancamento As New TableSchema.TableColumn(schemaTable)
            ' Index 2, returned by DataLancamentoColumn. It is one of three DateTime columns,
            ' together with CreatedOn and ModifiedOn, whose getters all use the same 1 January
            ' 1900 placeholder for NULL.
            colvarDataLancamento.ColumnName = "DataLancamento"
            colvarDataLancamento.DataType = DbType.DateTime
            colvarDataLancamento.MaxLength = 0
            colvarDataLancamento.AutoIncrement = False
            colvarDataLancamento.IsNullable = True
            colvarDataLancamento.IsPrimaryKey = False
            colvarDataLancamento.IsForeignKey = False
            colvarDataLancamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataLancamento)
            Dim colvarCodigoTipoLancamento As New TableSchema.TableColumn(schemaTable)
            ' Index 3, returned by CodigoTipoLancamentoColumn.
            colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
            ' AnsiString sends the value as a non-Unicode string parameter. MaxLength 50 is the
            ' limit this schema declares for the column.
            colvarCodigoTipoLancamento.DataType = DbType.AnsiString
            ' Nothing in the CodigoTipoLancamento setter compares the string with this length. A
            ' longer value is handed to SetColumnValue unchanged.
            colvarCodigoTipoLancamento.MaxLength = 50
            colvarCodigoTipoLancamento.AutoIncrement = False
            colvarCodigoTipoLancamento.IsNullable = True
            colvarCodigoTipoLancamento.IsPrimaryKey = False
            colvarCodigoTipoLancamento.IsForeignKey = False
            colvarCodigoTipoLancamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoTipoLancamento)
            Dim colvarNumeroLancamento As New TableSchema.TableColumn(schemaTable)
            ' Index 4, returned by NumeroLancamentoColumn. As an Int32 it holds whole numbers from
            ' -2147483648 to 2147483647, and nothing in this class narrows that range.
            colvarNumeroLancamento.ColumnName = "NumeroLancamento"
            colvarNumeroLancamento.DataType = DbType.Int32
            colvarNumeroLancamento.MaxLength = 0
            colvarNumeroLancamento.AutoIncrement = False
            colvarNumeroLancamento.IsNullable = True
            colvarNumeroLancamento.IsPrimaryKey = False
            colvarNumeroLancamento.IsForeignKey = False
            colvarNumeroLancamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroLancamento)
            Dim colvarDescricaoLancamento As New TableSchema.TableColumn(schemaTable)
            ' Index 5, returned by DescricaoLancamentoColumn.
            colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
            colvarDescricaoLancamento.DataType = DbType.AnsiString
            ' At 255, this is the longest string this schema declares. CodigoTipoLancamento and
            ' TipoEncerrAbertura allow 50, ContaPOC 100, and the two audit name columns 250.
            colvarDescricaoLancamento.MaxLength = 255
            colvarDescricaoLancamento.AutoIncrement = False
            colvarDescricaoLancamento.IsNullable = True
            colvarDescricaoLancamento.IsPrimaryKey = False
            colvarDescricaoLancamento.IsForeignKey = False
            colvarDescricaoLancamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricaoLancamento)
            Dim colvarContaPOC As New TableSchema.TableColumn(schemaTable)
            ' Index 6, returned by ContaPOCColumn. The account is stored as text rather than a
            ' number, so a value such as 0123 keeps its leading zero exactly as given.
            colvarContaPOC.ColumnName = "ContaPOC"
            colvarContaPOC.DataType = DbType.AnsiString
            ' The schema allows 100 characters here. As with the other string columns, the setter
            ' does no length check of its own.
            colvarContaPOC.MaxLength = 100
            colvarContaPOC.AutoIncrement = False
            colvarContaPOC.IsNullable = True
            colvarContaPOC.IsPrimaryKey = False
            colvarContaPOC.IsForeignKey = False
            colvarContaPOC.IsReadOnly = False
            schemaTable.Columns.Add(colvarContaPOC)
            Dim colvarValorDebito As New TableSchema.TableColumn(schemaTable)
            ' Index 7, returned by ValorDebitoColumn. Debit and credit are two separate columns
            ' rather than one signed amount, and nothing in this class stops a row from carrying a
            ' value in both.
            colvarValorDebito.ColumnName = "ValorDebito"
            ' Debit and credit are binary floating point, so sums over many rows can differ from
            ' the decimal total in the last digits. For example, 0.1 + 0.2 gives
            ' 0.30000000000000004. NULL amounts read as 0 through the getters.
            colvarValorDebito.DataType = DbType.Double
            colvarValorDebito.MaxLength = 0
            colvarValorDebito.AutoIncrement = False
            colvarValorDebito.IsNullable = True
            colvarValorDebito.IsPrimaryKey = False
            colvarValorDebito.IsForeignKey = False
            colvarValorDebito.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorDebito)
            Dim colvarValorCredito As New TableSchema.TableColumn(schemaTable)
            ' Index 8, straight after the debit column. ValorCreditoColumn returns Columns(8).
            colvarValorCredito.ColumnName = "ValorCredito"
            ' Double, like ValorDebito, so the same binary rounding applies whenever the two sides
            ' are compared or netted against each other.
            colvarValorCredito.DataType = DbType.Double
            colvarValorCredito.MaxLength = 0
            colvarValorCredito.AutoIncrement = False
            colvarValorCredito.IsNullable = True
            colvarValorCredito.IsPrimaryKey = False
            colvarValorCredito.IsForeignKey = False
            colvarValorCredito.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorCredito)
            Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
            ' Index 9, returned by FK_EscolaColumn.
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEscola)
            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            ' Index 10, returned by AnoEconomicoColumn. As a plain Int32, any whole number is
            ' accepted, 0 and negative values included, because no setter in this class checks the
            ' range.
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEconomico)
            Dim colvarAnulacaoDePKLancamentoPOC As New TableSchema.TableColumn(schemaTable)
            ' Index 11, returned by AnulacaoDePK_LancamentoPOCColumn. It is typed Int32, the same
            ' type as the key at index 0, so it can hold any PK_LancamentoPOC value.
            colvarAnulacaoDePKLancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
            colvarAnulacaoDePKLancamentoPOC.DataType = DbType.Int32
            colvarAnulacaoDePKLancamentoPOC.MaxLength = 0
            colvarAnulacaoDePKLancamentoPOC.AutoIncrement = False
            colvarAnulacaoDePKLancamentoPOC.IsNullable = True
            colvarAnulacaoDePKLancamentoPOC.IsPrimaryKey = False
            colvarAnulacaoDePKLancamentoPOC.IsForeignKey = False
            colvarAnulacaoDePKLancamentoPOC.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnulacaoDePKLancamentoPOC)
            Dim colvarFKFolhaCofre As New TableSchema.TableColumn(schemaTable)
            ' Index 12, returned by FK_FolhaCofreColumn.
            colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFKFolhaCofre.DataType = DbType.Int32
            colvarFKFolhaCofre.MaxLength = 0
            colvarFKFolhaCofre.AutoIncrement = False
            colvarFKFolhaCofre.IsNullable = True
            colvarFKFolhaCofre.IsPrimaryKey = False
            colvarFKFolhaCofre.IsForeignKey = False
            colvarFKFolhaCofre.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKFolhaCofre)
            Dim colvarAlteracaoManual As New TableSchema.TableColumn(schemaTable)
            ' Index 13, returned by AlteracaoManualColumn. This is the only Boolean column in the
            ' table.
            colvarAlteracaoManual.ColumnName = "AlteracaoManual"
            ' A nullable flag, so it has three states in the table. The AlteracaoManual getter
            ' folds NULL into False.
            colvarAlteracaoManual.DataType = DbType.Boolean
            colvarAlteracaoManual.MaxLength = 0
            colvarAlteracaoManual.AutoIncrement = False
            colvarAlteracaoManual.IsNullable = True
            colvarAlteracaoManual.IsPrimaryKey = False
            colvarAlteracaoManual.IsForeignKey = False
            colvarAlteracaoManual.IsReadOnly = False
            schemaTable.Columns.Add(colvarAlteracaoManual)
            Dim colvarFKReqFundosMaterial As New TableSchema.TableColumn(schemaTable)
            ' Index 14. From here through index 32, every block is a nullable Int32 link column.
            ' Adding a column anywhere in this run moves the index of every block after it.
            colvarFKReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
            colvarFKReqFundosMaterial.DataType = DbType.Int32
            colvarFKReqFundosMaterial.MaxLength = 0
            colvarFKReqFundosMaterial.AutoIncrement = False
            colvarFKReqFundosMaterial.IsNullable = True
            colvarFKReqFundosMaterial.IsPrimaryKey = False
            colvarFKReqFundosMaterial.IsForeignKey = False
            colvarFKReqFundosMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKReqFundosMaterial)
            Dim colvarFKReqFundosPessoal As New TableSchema.TableColumn(schemaTable)
            ' Index 15, returned by FK_ReqFundosPessoalColumn.
            colvarFKReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
            colvarFKReqFundosPessoal.DataType = DbType.Int32
            colvarFKReqFundosPessoal.MaxLength = 0
            colvarFKReqFundosPessoal.AutoIncrement = False
            colvarFKReqFundosPessoal.IsNullable = True
            colvarFKReqFundosPessoal.IsPrimaryKey = False
            colvarFKReqFundosPessoal.IsForeignKey = False
            colvarFKReqFundosPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKReqFundosPessoal)
            Dim colvarFKGuiaMaterial As New TableSchema.TableColumn(schemaTable)
            ' Index 16, returned by FK_GuiaMaterialColumn.
            colvarFKGuiaMaterial.ColumnName = "FK_GuiaMaterial"
            colvarFKGuiaMaterial.DataType = DbType.Int32
            colvarFKGuiaMaterial.MaxLength = 0
            colvarFKGuiaMaterial.AutoIncrement = False
            colvarFKGuiaMaterial.IsNullable = True
            colvarFKGuiaMaterial.IsPrimaryKey = False
            colvarFKGuiaMaterial.IsForeignKey = False
            colvarFKGuiaMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKGuiaMaterial)
            Dim colvarFKGuiaPessoal As New TableSchema.TableColumn(schemaTable)
            ' Index 17, returned by FK_GuiaPessoalColumn.
            colvarFKGuiaPessoal.ColumnName = "FK_GuiaPessoal"
            colvarFKGuiaPessoal.DataType = DbType.Int32
            colvarFKGuiaPessoal.MaxLength = 0
            colvarFKGuiaPessoal.AutoIncrement = False
            colvarFKGuiaPessoal.IsNullable = True
            colvarFKGuiaPessoal.IsPrimaryKey = False
            colvarFKGuiaPessoal.IsForeignKey = False
            colvarFKGuiaPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKGuiaPessoal)
            Dim colvarFKFolhaVencimentos As New TableSchema.TableColumn(schemaTable)
            ' Index 18, returned by FK_FolhaVencimentosColumn.
            colvarFKFolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
            colvarFKFolhaVencimentos.DataType = DbType.Int32
            colvarFKFolhaVencimentos.MaxLength = 0
            colvarFKFolhaVencimentos.AutoIncrement = False
            colvarFKFolhaVencimentos.IsNullable = True
            colvarFKFolhaVencimentos.IsPrimaryKey = False
            colvarFKFolhaVencimentos.IsForeignKey = False
            colvarFKFolhaVencimentos.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKFolhaVencimentos)
            Dim colvarFKOrcamentoReceitaValor As New TableSchema.TableColumn(schemaTable)
            ' Index 19, returned by FK_OrcamentoReceitaValorColumn.
            colvarFKOrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
            colvarFKOrcamentoReceitaValor.DataType = DbType.Int32
            colvarFKOrcamentoReceitaValor.MaxLength = 0
            colvarFKOrcamentoReceitaValor.AutoIncrement = False
            colvarFKOrcamentoReceitaValor.IsNullable = True
            colvarFKOrcamentoReceitaValor.IsPrimaryKey = False
            colvarFKOrcamentoReceitaValor.IsForeignKey = False
            colvarFKOrcamentoReceitaValor.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKOrcamentoReceitaValor)
            Dim colvarFKOrcamentoDespesaValor As New TableSchema.TableColumn(schemaTable)
            ' Index 20, returned by FK_OrcamentoDespesaValorColumn.
            colvarFKOrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
            colvarFKOrcamentoDespesaValor.DataType = DbType.Int32
            colvarFKOrcamentoDespesaValor.MaxLength = 0
            colvarFKOrcamentoDespesaValor.AutoIncrement = False
            colvarFKOrcamentoDespesaValor.IsNullable = True
            colvarFKOrcamentoDespesaValor.IsPrimaryKey = False
            colvarFKOrcamentoDespesaValor.IsForeignKey = False
            colvarFKOrcamentoDespesaValor.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKOrcamentoDespesaValor)
            Dim colvarFKRelacaoNecessidade As New TableSchema.TableColumn(schemaTable)
            ' Index 21, returned by FK_RelacaoNecessidadeColumn.
            colvarFKRelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
            colvarFKRelacaoNecessidade.DataType = DbType.Int32
            colvarFKRelacaoNecessidade.MaxLength = 0
            colvarFKRelacaoNecessidade.AutoIncrement = False
            colvarFKRelacaoNecessidade.IsNullable = True
            colvarFKRelacaoNecessidade.IsPrimaryKey = False
            colvarFKRelacaoNecessidade.IsForeignKey = False
            colvarFKRelacaoNecessidade.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKRelacaoNecessidade)
            Dim colvarFKPOCEAmortizacoes As New TableSchema.TableColumn(schemaTable)
            ' Index 22, returned by FK_POCEAmortizacoesColumn.
            colvarFKPOCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFKPOCEAmortizacoes.DataType = DbType.Int32
            colvarFKPOCEAmortizacoes.MaxLength = 0
            colvarFKPOCEAmortizacoes.AutoIncrement = False
            colvarFKPOCEAmortizacoes.IsNullable = True
            colvarFKPOCEAmortizacoes.IsPrimaryKey = False
            colvarFKPOCEAmortizacoes.IsForeignKey = False
            colvarFKPOCEAmortizacoes.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKPOCEAmortizacoes)
            Dim colvarFKPOCECargaHorVenc As New TableSchema.TableColumn(schemaTable)
            ' Index 23, returned by FK_POCECargaHorVencColumn.
            colvarFKPOCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
            colvarFKPOCECargaHorVenc.DataType = DbType.Int32
            colvarFKPOCECargaHorVenc.MaxLength = 0
            colvarFKPOCECargaHorVenc.AutoIncrement = False
            colvarFKPOCECargaHorVenc.IsNullable = True
            colvarFKPOCECargaHorVenc.IsPrimaryKey = False
            colvarFKPOCECargaHorVenc.IsForeignKey = False
            colvarFKPOCECargaHorVenc.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKPOCECargaHorVenc)
            Dim colvarFKRelacaoNecessidadeSASE As New TableSchema.TableColumn(schemaTable)
            ' Index 24, returned by FK_RelacaoNecessidadeSASEColumn.
            colvarFKRelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
            colvarFKRelacaoNecessidadeSASE.DataType = DbType.Int32
            colvarFKRelacaoNecessidadeSASE.MaxLength = 0
            colvarFKRelacaoNecessidadeSASE.AutoIncrement = False
            colvarFKRelacaoNecessidadeSASE.IsNullable = True
            colvarFKRelacaoNecessidadeSASE.IsPrimaryKey = False
            colvarFKRelacaoNecessidadeSASE.IsForeignKey = False
            colvarFKRelacaoNecessidadeSASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKRelacaoNecessidadeSASE)
            Dim colvarFKEncargoSASE As New TableSchema.TableColumn(schemaTable)
            ' Index 25, returned by FK_EncargoSASEColumn.
            colvarFKEncargoSASE.ColumnName = "FK_EncargoSASE"
            colvarFKEncargoSASE.DataType = DbType.Int32
            colvarFKEncargoSASE.MaxLength = 0
            colvarFKEncargoSASE.AutoIncrement = False
            colvarFKEncargoSASE.IsNullable = True
            colvarFKEncargoSASE.IsPrimaryKey = False
            colvarFKEncargoSASE.IsForeignKey = False
            colvarFKEncargoSASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEncargoSASE)
            Dim colvarFKReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            ' Index 26, returned by FK_ReceitaNaoCobradaColumn.
            colvarFKReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
            colvarFKReceitaNaoCobrada.DataType = DbType.Int32
            colvarFKReceitaNaoCobrada.MaxLength = 0
            colvarFKReceitaNaoCobrada.AutoIncrement = False
            colvarFKReceitaNaoCobrada.IsNullable = True
            colvarFKReceitaNaoCobrada.IsPrimaryKey = False
            colvarFKReceitaNaoCobrada.IsForeignKey = False
            colvarFKReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKReceitaNaoCobrada)
            Dim colvarFKFolhaCofreSASE As New TableSchema.TableColumn(schemaTable)
            ' Index 27, returned by FK_FolhaCofreSASEColumn.
            colvarFKFolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
            colvarFKFolhaCofreSASE.DataType = DbType.Int32
            colvarFKFolhaCofreSASE.MaxLength = 0
            colvarFKFolhaCofreSASE.AutoIncrement = False
            colvarFKFolhaCofreSASE.IsNullable = True
            colvarFKFolhaCofreSASE.IsPrimaryKey = False
            colvarFKFolhaCofreSASE.IsForeignKey = False
            colvarFKFolhaCofreSASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKFolhaCofreSASE)
            Dim colvarFKBalancoValorSASE As New TableSchema.TableColumn(schemaTable)
            ' Index 28, returned by FK_BalancoValorSASEColumn.
            colvarFKBalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
            colvarFKBalancoValorSASE.DataType = DbType.Int32
            colvarFKBalancoValorSASE.MaxLength = 0
            colvarFKBalancoValorSASE.AutoIncrement = False
            colvarFKBalancoValorSASE.IsNullable = True
            colvarFKBalancoValorSASE.IsPrimaryKey = False
            colvarFKBalancoValorSASE.IsForeignKey = False
            colvarFKBalancoValorSASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKBalancoValorSASE)
            Dim colvarFkSaldosIniciais As New TableSchema.TableColumn(schemaTable)
            ' Index 29. From this column through Fk_AbateBens at index 32, the names are spelled
            ' with Fk_ instead of FK_, both here and in the matching Columns fields and
            ' properties.
            colvarFkSaldosIniciais.ColumnName = "Fk_SaldosIniciais"
            colvarFkSaldosIniciais.DataType = DbType.Int32
            colvarFkSaldosIniciais.MaxLength = 0
            colvarFkSaldosIniciais.AutoIncrement = False
            colvarFkSaldosIniciais.IsNullable = True
            colvarFkSaldosIniciais.IsPrimaryKey = False
            colvarFkSaldosIniciais.IsForeignKey = False
            colvarFkSaldosIniciais.IsReadOnly = False
            schemaTable.Columns.Add(colvarFkSaldosIniciais)
            Dim colvarFkBalancoExistencias As New TableSchema.TableColumn(schemaTable)
            ' Index 30, returned by Fk_BalancoExistenciasColumn.
            colvarFkBalancoExistencias.ColumnName = "Fk_BalancoExistencias"
            colvarFkBalancoExistencias.DataType = DbType.Int32
            colvarFkBalancoExistencias.MaxLength = 0
            colvarFkBalancoExistencias.AutoIncrement = False
            colvarFkBalancoExistencias.IsNullable = True
            colvarFkBalancoExistencias.IsPrimaryKey = False
            colvarFkBalancoExistencias.IsForeignKey = False
            colvarFkBalancoExistencias.IsReadOnly = False
            schemaTable.Columns.Add(colvarFkBalancoExistencias)
            Dim colvarFkAquisicaoBens As New TableSchema.TableColumn(schemaTable)
            ' Index 31, returned by Fk_AquisicaoBensColumn.
            colvarFkAquisicaoBens.ColumnName = "Fk_AquisicaoBens"
            colvarFkAquisicaoBens.DataType = DbType.Int32
            colvarFkAquisicaoBens.MaxLength = 0
            colvarFkAquisicaoBens.AutoIncrement = False
            colvarFkAquisicaoBens.IsNullable = True
            colvarFkAquisicaoBens.IsPrimaryKey = False
            colvarFkAquisicaoBens.IsForeignKey = False
            colvarFkAquisicaoBens.IsReadOnly = False
            schemaTable.Columns.Add(colvarFkAquisicaoBens)
            Dim colvarFkAbateBens As New TableSchema.TableColumn(schemaTable)
            ' Index 32, the last column of the Int32 link run.
            colvarFkAbateBens.ColumnName = "Fk_AbateBens"
            colvarFkAbateBens.DataType = DbType.Int32
            colvarFkAbateBens.MaxLength = 0
            colvarFkAbateBens.AutoIncrement = False
            colvarFkAbateBens.IsNullable = True
            colvarFkAbateBens.IsPrimaryKey = False
            colvarFkAbateBens.IsForeignKey = False
            colvarFkAbateBens.IsReadOnly = False
            schemaTable.Columns.Add(colvarFkAbateBens)
            Dim colvarAnoEncerrAnalitica As New TableSchema.TableColumn(schemaTable)
            ' Index 33, returned by AnoEncerrAnaliticaColumn. Like AnoEconomico, it is a year held
            ' as a plain Int32, with 0 returned for NULL.
            colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
            colvarAnoEncerrAnalitica.DataType = DbType.Int32
            colvarAnoEncerrAnalitica.MaxLength = 0
            colvarAnoEncerrAnalitica.AutoIncrement = False
            colvarAnoEncerrAnalitica.IsNullable = True
            colvarAnoEncerrAnalitica.IsPrimaryKey = False
            colvarAnoEncerrAnalitica.IsForeignKey = False
            colvarAnoEncerrAnalitica.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEncerrAnalitica)
            Dim colvarTipoEncerrAbertura As New TableSchema.TableColumn(schemaTable)
            ' Index 34, returned by TipoEncerrAberturaColumn. It is the last business column
            ' before the four audit columns.
            colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
            colvarTipoEncerrAbertura.DataType = DbType.AnsiString
            colvarTipoEncerrAbertura.MaxLength = 50
            colvarTipoEncerrAbertura.AutoIncrement = False
            colvarTipoEncerrAbertura.IsNullable = True
            colvarTipoEncerrAbertura.IsPrimaryKey = False
            colvarTipoEncerrAbertura.IsForeignKey = False
            colvarTipoEncerrAbertura.IsReadOnly = False
            schemaTable.Columns.Add(colvarTipoEncerrAbertura)
            ' The four audit columns come last, at indexes 35 to 38, and are nullable like the
            ' rest. Insert and Update assign all four from their arguments.
            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            ' Index 35, returned by CreatedOnColumn.
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)
            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            ' Index 36, returned by CreatedByColumn.
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)
            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            ' Index 37, returned by ModifiedOnColumn.
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)
            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            ' Index 38, the final Add, returned by ModifiedByColumn. A column added after this
            ' block takes index 39 and needs an accessor of its own.
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)
            ' Once BaseSchema is set, Schema returns this table instead of rebuilding it.
            ' Registering the table with the provider under its table name is what lets later
            ' queries find it by that name.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOC_2020", schemaTable)
        End If
    End Sub
    ''' <summary>
    ''' Builds a Query over this table from the shared Schema, so no instance is needed. Calling it
    ''' also builds the schema if nothing else has yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query object, so conditions added to one query do not carry over
        ' into the next.
        Return New Query(Schema)
    End Function
    'columns
    <XmlAttribute("PK_LancamentoPOC")> _
    Public Property PK_LancamentoPOC() As Integer
        Get
            ' No NULL handling here, because the key column is declared not nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOC)
        End Get
        Set(ByVal value As Integer)
            ' Update uses this setter to choose which row it overwrites. Insert never calls it,
            ' because the column is AutoIncrement.
            SetColumnValue(Columns.PK_LancamentoPOC, value)
        End Set
    End Property
    ''' <summary>
    ''' The XML attribute name is spelled exactly like the column name. The XmlAttribute attributes
    ''' on the other properties follow the same rule.
    ''' </summary>
    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Integer
        Get
            ' A NULL column reads as 0, so a 0 from this getter cannot tell a missing link apart
            ' from a stored 0. Check FK_EncargoHasValue when the difference matters. Every
            ' nullable Integer and Double getter in this class follows the same rule.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo)
            ' This is True only when the column is NULL. For example, NULL reads as 0 and a stored
            ' 42 reads as 42.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' An Integer argument can never be Nothing, so this setter always stores a number.
            ' Clearing the link back to NULL goes through FK_EncargoHasValue instead.
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property
    ''' <summary>
    ''' The HasValue pair is marked XmlIgnore, so the XML form carries only the getter's output. A
    ''' NULL column is serialized as 0 and, when deserialized, comes back as a stored 0, not as
    ''' NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            ' True only when the column holds a value. Because the getter above turns NULL into 0,
            ' this is the only way to tell the two cases apart.
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True writes 0 only when the column is currently
            ' NULL; an existing value is kept. For example, a stored 17 stays 17, while a NULL
            ' becomes 0. So setting True never resets a number that is already there.
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo)
            ' For example, setting FK_EncargoHasValue to False on a row holding 17 writes NULL.
            ' After that, FK_Encargo reads 0 and FK_EncargoHasValue reads False.
            If value = False Then
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Inside this branch, value is already known to be True, so the condition comes
                ' down to Not current.HasValue. A NULL becomes 0, and FK_EncargoHasValue then
                ' reads True.
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' XmlSerializer writes this attribute from the getter's output. A NULL DataLancamento
    ''' therefore appears in XML as 1 January 1900, and reading that XML back stores that date
    ''' rather than NULL.
    ''' </summary>
    <XmlAttribute("DataLancamento")> _
    Public Property DataLancamento() As DateTime
        Get
            Dim dateValue As DateTime
            ' A NULL date reads as 1 January 1900 instead of throwing an error. That date is also
            ' a legal stored value, so use DataLancamentoHasValue to tell the two apart.
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento)
            ' This is True only for a NULL date. Every other stored date goes to the Else branch,
            ' 1 January 1900 included.
            If Not result.HasValue Then
                dateValue = New DateTime(1900, 1, 1)
            Else
                dateValue = result.Value
            End If
            ' Both branches end here with a date, so this getter never hands Nothing back to the
            ' caller.
            Return dateValue
        End Get
        Set(ByVal value As DateTime)
            ' A DateTime argument cannot be Nothing, so this setter always stores a date. Clearing
            ' the column goes through DataLancamentoHasValue instead.
            SetColumnValue(Columns.DataLancamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DataLancamentoHasValue() As Boolean
        Get
            ' For a Nullable, Is Nothing is True exactly when it holds no value. The result is
            ' therefore True only when a date is stored.
            Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento)
            ' False always clears the column, whatever it held before. This is the only path in
            ' this class that writes NULL to DataLancamento.
            If value = False Then
                SetColumnValue(Columns.DataLancamento, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Turning HasValue on for a NULL date stores the same 1 January 1900 placeholder
                ' that the getter returns. A date that is already present is left unchanged.
                SetColumnValue(Columns.DataLancamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Written to XML as the raw string. Nothing in the getter replaces a NULL with a placeholder.
    ''' </summary>
    <XmlAttribute("CodigoTipoLancamento")> _
    Public Property CodigoTipoLancamento() As String
        Get
            ' String columns get no placeholder. Whatever GetColumnValue returns for NULL is
            ' passed straight back to the caller.
            Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
        End Get
        Set(ByVal value As String)
            ' All six string setters pass their argument straight to SetColumnValue. None of them
            ' trims, pads or checks length, and a Nothing argument is passed along as Nothing.
            SetColumnValue(Columns.CodigoTipoLancamento, value)
        End Set
    End Property
    <XmlAttribute("NumeroLancamento")> _
    Public Property NumeroLancamento() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento)
            ' Two rows with no number and a row numbered 0 all read as 0. Only
            ' NumeroLancamentoHasValue tells them apart.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' This always stores an Integer. To return the column to NULL, set
            ' NumeroLancamentoHasValue to False.
            SetColumnValue(Columns.NumeroLancamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property NumeroLancamentoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento)
            If value = False Then
                SetColumnValue(Columns.NumeroLancamento, Nothing)
            ElseIf value And Not current.HasValue Then
                ' This runs only when the column was NULL, so an existing number is never reset to
                ' 0 by this line.
                SetColumnValue(Columns.NumeroLancamento, 0)
            End If
        End Set
    End Property
    <XmlAttribute("DescricaoLancamento")> _
    Public Property DescricaoLancamento() As String
        Get
            ' Returned as stored, with no placeholder for NULL. The schema declares at most 255
            ' characters.
            Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoLancamento, value)
        End Set
    End Property
    <XmlAttribute("ContaPOC")> _
    Public Property ContaPOC() As String
        Get
            ' Returned exactly as stored. ContaPOC has no HasValue companion, because a String can
            ' already carry Nothing.
            Return GetColumnValue(Of String)(Columns.ContaPOC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaPOC, value)
        End Set
    End Property
    <XmlAttribute("ValorDebito")> _
    Public Property ValorDebito() As Double
        Get
            ' A NULL debit reads as 0, so totals treat a missing amount as zero.
            ' ValorDebitoHasValue tells a missing debit apart from a zero one.
            Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
            ' A NULL debit goes to the Return 0 branch. For example, a row with a NULL debit and a
            ' credit of 50 reads as debit 0 and credit 50.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Double)
            ' The Double is stored as given. Nothing in this setter rejects negative amounts or
            ' checks that only one of debit and credit is set.
            SetColumnValue(Columns.ValorDebito, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ValorDebitoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the amount to NULL. Setting True on a NULL amount stores 0, and
            ' leaves a present amount as it is.
            Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
            If value = False Then
                SetColumnValue(Columns.ValorDebito, Nothing)
            ElseIf value And Not current.HasValue Then
                ' For example, a NULL debit becomes 0 here, while a debit of 12.5 is left at 12.5
                ' because current.HasValue is True.
                SetColumnValue(Columns.ValorDebito, 0)
            End If
        End Set
    End Property
    <XmlAttribute("ValorCredito")> _
    Public Property ValorCredito() As Double
        Get
            ' Same as ValorDebito: a NULL credit reads as 0. ValorCreditoHasValue tells the two
            ' cases apart.
            Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
            ' A NULL credit goes to the Return 0 branch, so adding ValorCredito over a set of
            ' records counts NULL rows as 0.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Double)
            ' Always stores the given Double. Only ValorCreditoHasValue can put NULL back.
            SetColumnValue(Columns.ValorCredito, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ValorCreditoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
            If value = False Then
                ' Writes NULL even when the credit is currently 0 or any other amount. After this,
                ' ValorCreditoHasValue reads False.
                SetColumnValue(Columns.ValorCredito, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ValorCredito, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A missing FK_Escola reads as 0, the same as a stored 0. Check FK_EscolaHasValue
            ' before treating 0 as "no link".
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            ' A NULL school link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Insert and Update pass their varFK_Escola argument through this setter, so a 0 from
            ' them is stored as 0 and never turned into NULL.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing school number is kept.
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' A NULL year reads as 0, which is not a real year. Filter on AnoEconomicoHasValue
            ' wherever a 0 could be mistaken for data.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            ' For example, a NULL year reads as 0, and a stored 2020 reads as 2020.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is stored as given, with no check that it looks like a year.
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If value = False Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL year becomes 0, so AnoEconomicoHasValue reads True afterwards while
                ' AnoEconomico still reads 0.
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property
    <XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
    Public Property AnulacaoDePK_LancamentoPOC() As Integer
        Get
            ' NULL reads as 0 here too. The schema does not tie this column to PK_LancamentoPOC,
            ' so nothing here checks that the number refers to an existing row.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnulacaoDePK_LancamentoPOC)
            ' A NULL reference reads as 0, the same as a stored 0.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The value is stored without looking up whether a row with that PK_LancamentoPOC
            ' exists.
            SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnulacaoDePK_LancamentoPOCHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.AnulacaoDePK_LancamentoPOC) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnulacaoDePK_LancamentoPOC)
            If value = False Then
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL becomes 0 here, and an existing reference number is kept.
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre() As Integer
        Get
            ' NULL reads as 0. FK_FolhaCofreHasValue is the only way to see whether the link is
            ' actually set.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores an Integer. FK_FolhaCofreHasValue = False is the way back to NULL.
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_FolhaCofre, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property is Boolean, so a NULL flag appears in XML as false and comes back from XML as
    ''' a stored False.
    ''' </summary>
    <XmlAttribute("AlteracaoManual")> _
    Public Property AlteracaoManual() As Boolean
        Get
            ' NULL reads as False, exactly like a stored False. Use AlteracaoManualHasValue to
            ' distinguish them.
            Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual)
            ' Only a NULL flag goes to the Return False branch. A stored True or False is returned
            ' as it is.
            If Not result.HasValue Then
                Return False
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Insert and Update both assign this from a Boolean argument, so through them the flag
            ' is always True or False, never NULL.
            SetColumnValue(Columns.AlteracaoManual, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AlteracaoManualHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual)
            If value = False Then
                ' Writes NULL, after which AlteracaoManual reads False and AlteracaoManualHasValue
                ' reads False.
                SetColumnValue(Columns.AlteracaoManual, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Turning HasValue on for a NULL flag stores False. A flag that is already set is
                ' kept.
                SetColumnValue(Columns.AlteracaoManual, False)
            End If
        End Set
    End Property
    <XmlAttribute("FK_ReqFundosMaterial")> _
    Public Property FK_ReqFundosMaterial() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosMaterial)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given. Insert and Update pass their varFK_ReqFundosMaterial
            ' argument here.
            SetColumnValue(Columns.FK_ReqFundosMaterial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_ReqFundosMaterialHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosMaterial) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosMaterial)
            If value = False Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_ReqFundosMaterial, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_ReqFundosPessoal")> _
    Public Property FK_ReqFundosPessoal() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosPessoal)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReqFundosPessoal, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_ReqFundosPessoalHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosPessoal) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosPessoal)
            If value = False Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_ReqFundosPessoal, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_GuiaMaterial")> _
    Public Property FK_GuiaMaterial() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaMaterial)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaMaterial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_GuiaMaterialHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaMaterial) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaMaterial)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_GuiaMaterial, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_GuiaPessoal")> _
    Public Property FK_GuiaPessoal() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaPessoal)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaPessoal, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_GuiaPessoalHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaPessoal) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaPessoal)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_GuiaPessoal, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_FolhaVencimentos")> _
    Public Property FK_FolhaVencimentos() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaVencimentos)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaVencimentos, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_FolhaVencimentosHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaVencimentos) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaVencimentos)
            If value = False Then
                ' Writes NULL regardless of the current value.
                SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_FolhaVencimentos, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_OrcamentoReceitaValor")> _
    Public Property FK_OrcamentoReceitaValor() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoReceitaValor)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_OrcamentoReceitaValorHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoReceitaValor) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoReceitaValor)
            If value = False Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_OrcamentoDespesaValor")> _
    Public Property FK_OrcamentoDespesaValor() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoDespesaValor)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_OrcamentoDespesaValorHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoDespesaValor) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoDespesaValor)
            If value = False Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_RelacaoNecessidade")> _
    Public Property FK_RelacaoNecessidade() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidade)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidade, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidade) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidade)
            If value = False Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_RelacaoNecessidade, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property FK_POCEAmortizacoes() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAmortizacoes)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_POCEAmortizacoesHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAmortizacoes) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAmortizacoes)
            If value = False Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_POCECargaHorVenc")> _
    Public Property FK_POCECargaHorVenc() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCECargaHorVenc)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCECargaHorVenc, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_POCECargaHorVencHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCECargaHorVenc) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCECargaHorVenc)
            If value = False Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_POCECargaHorVenc, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
    Public Property FK_RelacaoNecessidadeSASE() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE)
            If value = False Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_EncargoSASE")> _
    Public Property FK_EncargoSASE() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EncargoSASE)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_EncargoSASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_EncargoSASEHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EncargoSASE) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EncargoSASE)
            If value = False Then
                SetColumnValue(Columns.FK_EncargoSASE, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_EncargoSASE, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_ReceitaNaoCobrada")> _
    Public Property FK_ReceitaNaoCobrada() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNaoCobrada)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_ReceitaNaoCobradaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNaoCobrada) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNaoCobrada)
            If value = False Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_FolhaCofreSASE")> _
    Public Property FK_FolhaCofreSASE() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofreSASE)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreSASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_FolhaCofreSASEHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofreSASE) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofreSASE)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.FK_FolhaCofreSASE, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_BalancoValorSASE")> _
    Public Property FK_BalancoValorSASE() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoValorSASE)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_BalancoValorSASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_BalancoValorSASEHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoValorSASE) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoValorSASE)
            If value = False Then
                SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.FK_BalancoValorSASE, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The property, the XML attribute and the column name all use the Fk_ spelling. XML written
    ''' with FK_SaldosIniciais would not match this attribute name.
    ''' </summary>
    <XmlAttribute("Fk_SaldosIniciais")> _
    Public Property Fk_SaldosIniciais() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SaldosIniciais)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_SaldosIniciais, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Fk_SaldosIniciaisHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SaldosIniciais) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SaldosIniciais)
            If value = False Then
                SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.Fk_SaldosIniciais, 0)
            End If
        End Set
    End Property
    <XmlAttribute("Fk_BalancoExistencias")> _
    Public Property Fk_BalancoExistencias() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_BalancoExistencias)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_BalancoExistencias, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Fk_BalancoExistenciasHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_BalancoExistencias) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_BalancoExistencias)
            If value = False Then
                SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.Fk_BalancoExistencias, 0)
            End If
        End Set
    End Property
    <XmlAttribute("Fk_AquisicaoBens")> _
    Public Property Fk_AquisicaoBens() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AquisicaoBens)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_AquisicaoBens, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Fk_AquisicaoBensHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AquisicaoBens) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AquisicaoBens)
            If value = False Then
                SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL link becomes 0, and an existing number is kept.
                SetColumnValue(Columns.Fk_AquisicaoBens, 0)
            End If
        End Set
    End Property
    <XmlAttribute("Fk_AbateBens")> _
    Public Property Fk_AbateBens() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AbateBens)
            ' A NULL link goes to the Return 0 branch.
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_AbateBens, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Fk_AbateBensHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AbateBens) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AbateBens)
            If value = False Then
                SetColumnValue(Columns.Fk_AbateBens, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Changes the column only when it is NULL.
                SetColumnValue(Columns.Fk_AbateBens, 0)
            End If
        End Set
    End Property
    <XmlAttribute("AnoEncerrAnalitica")> _
    Public Property AnoEncerrAnalitica() As Integer
        Get
            ' A NULL year reads as 0. AnoEncerrAnaliticaHasValue distinguishes a missing year from
            ' a stored 0.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEncerrAnalitica)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is stored as given. As with AnoEconomico, no range check is made here.
            SetColumnValue(Columns.AnoEncerrAnalitica, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoEncerrAnaliticaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEncerrAnalitica) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEncerrAnalitica)
            If value = False Then
                SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
            ElseIf value And Not current.HasValue Then
                ' A NULL year becomes 0, so AnoEncerrAnaliticaHasValue then reads True while
                ' AnoEncerrAnalitica reads 0.
                SetColumnValue(Columns.AnoEncerrAnalitica, 0)
            End If
        End Set
    End Property
    <XmlAttribute("TipoEncerrAbertura")> _
    Public Property TipoEncerrAbertura() As String
        Get
            ' Returned as stored, with no placeholder for NULL. The schema declares at most 50
            ' characters.
            Return GetColumnValue(Of String)(Columns.TipoEncerrAbertura)
        End Get
        Set(ByVal value As String)
            ' Stored as given, Nothing included. No length check is made here.
            SetColumnValue(Columns.TipoEncerrAbertura, value)
        End Set
    End Property
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim dateValue As DateTime
            ' A NULL creation date reads as 1 January 1900, indistinguishable from a stored 1
            ' January 1900 unless CreatedOnHasValue is checked.
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' Only a NULL creation date goes to the placeholder branch.
            If Not result.HasValue Then
                dateValue = New DateTime(1900, 1, 1)
            Else
                dateValue = result.Value
            End If
            Return dateValue
        End Get
        Set(ByVal value As DateTime)
            ' Insert and Update both assign this from their varCreatedOn argument, so whatever
            ' date the caller passes is what the column holds.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                ' Writes NULL, after which CreatedOn reads 1 January 1900 and CreatedOnHasValue
                ' reads False.
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Turning HasValue on for a NULL date stores the 1 January 1900 placeholder.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Returned as stored, with no placeholder for NULL. The schema declares at most 250
            ' characters.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            ' Insert and Update pass varCreatedBy here. This is separate from the user name that
            ' their Save calls receive.
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim dateValue As DateTime
            ' A NULL modification date reads as 1 January 1900, the same placeholder used by the
            ' other date getters.
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Only a NULL modification date goes to the placeholder branch.
            If Not result.HasValue Then
                dateValue = New DateTime(1900, 1, 1)
            Else
                dateValue = result.Value
            End If
            Return dateValue
        End Get
        Set(ByVal value As DateTime)
            ' Insert and Update set this from varModifiedOn. Nothing in this class fills in the
            ' current time for the caller.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                ' Writes NULL regardless of the current date.
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                ' Turning HasValue on for a NULL date stores the 1 January 1900 placeholder. An
                ' existing date is kept.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            ' Returned as stored. Like CreatedBy, the schema declares at most 250 characters.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            ' Insert and Update pass varModifiedBy here. Nothing in this class fills it in
            ' automatically.
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    '''<summary>
    '''Inserts a M_LancamentoPOC_2020 record, created from the values passed in
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varDataLancamento As DateTime, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Integer, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varAnulacaoDePK_LancamentoPOC As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Integer, ByVal varFK_ReqFundosPessoal As Integer, ByVal varFK_GuiaMaterial As Integer, ByVal varFK_GuiaPessoal As Integer, ByVal varFK_FolhaVencimentos As Integer, ByVal varFK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoDespesaValor As Integer, ByVal varFK_RelacaoNecessidade As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCECargaHorVenc As Integer, ByVal varFK_RelacaoNecessidadeSASE As Integer, ByVal varFK_EncargoSASE As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varFK_FolhaCofreSASE As Integer, ByVal varFK_BalancoValorSASE As Integer, ByVal varFk_SaldosIniciais As Integer, ByVal varFk_BalancoExistencias As Integer, ByVal varFk_AquisicaoBens As Integer, ByVal varFk_AbateBens As Integer, varAnoEncerrAnalitica As Integer, varTipoEncerrAbertura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' New() applies the class defaults and marks the item as new, so the Save below inserts a
        ' row. PK_LancamentoPOC is never assigned here because that column is AutoIncrement and
        ' the database supplies its value.
        Dim item As New M_LancamentoPOC_2020()
        ' The Integer, Double and Boolean parameters cannot hold Nothing, so Insert assigns a
        ' value to every nullable numeric column. A link that does not apply is written as 0, and
        ' the flag as False, never as NULL. To leave such a column NULL, build the record directly
        ' and set the matching HasValue property to False before saving.
        item.FK_Encargo = varFK_Encargo
        ' The date is always assigned. A caller with no date must still pass a DateTime, and that
        ' value is what gets stored.
        item.DataLancamento = varDataLancamento
        item.CodigoTipoLancamento = varCodigoTipoLancamento
        item.NumeroLancamento = varNumeroLancamento
        item.DescricaoLancamento = varDescricaoLancamento
        item.ContaPOC = varContaPOC
        ' Both amounts are always assigned. An entry that has only a debit passes 0 as the credit,
        ' and that 0 is stored in place of NULL.
        item.ValorDebito = varValorDebito
        item.ValorCredito = varValorCredito
        item.FK_Escola = varFK_Escola
        item.AnoEconomico = varAnoEconomico
        ' A record that cancels nothing still passes a number, usually 0, which is stored in place
        ' of NULL.
        item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
        item.FK_FolhaCofre = varFK_FolhaCofre
        ' Always True or False after Insert. AlteracaoManualHasValue reads True for every row
        ' created this way.
        item.AlteracaoManual = varAlteracaoManual
        item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
        item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
        item.FK_GuiaMaterial = varFK_GuiaMaterial
        item.FK_GuiaPessoal = varFK_GuiaPessoal
        item.FK_FolhaVencimentos = varFK_FolhaVencimentos
        item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
        item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
        item.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
        item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
        item.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
        item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
        item.FK_EncargoSASE = varFK_EncargoSASE
        item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
        item.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
        item.FK_BalancoValorSASE = varFK_BalancoValorSASE
        item.Fk_SaldosIniciais = varFk_SaldosIniciais
        item.Fk_BalancoExistencias = varFk_BalancoExistencias
        item.Fk_AquisicaoBens = varFk_AquisicaoBens
        item.Fk_AbateBens = varFk_AbateBens
        item.AnoEncerrAnalitica = varAnoEncerrAnalitica
        ' Unlike the numeric parameters, the string parameters may be Nothing. That Nothing
        ' reaches SetColumnValue unchanged, the same value the HasValue setters use to clear a
        ' column.
        item.TipoEncerrAbertura = varTipoEncerrAbertura
        ' The audit dates are DateTime parameters, so they can never be NULL through Insert.
        ' Passing 1 January 1900 stores that date rather than leaving the column empty.
        item.CreatedOn = varCreatedOn
        ' The name stored in CreatedBy is the caller's argument. It can differ from the identity
        ' name that the Save call below receives.
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' HttpContext.Current is Nothing outside an ASP.NET request, for example on a background
        ' thread, in a console host or under a test runner. In those cases the name comes from the
        ' thread's principal instead. Either way, Save receives the identity name of whoever is
        ' running the code, separately from the varCreatedBy and varModifiedBy arguments.
        If HttpContext.Current IsNot Nothing Then
            ' Save receives the request's user name in place of the thread principal's name.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Used when there is no HttpContext. The name comes from Thread.CurrentPrincipal, so
            ' it reflects whatever principal that thread carries.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    '''Updates a M_LancamentoPOC_2020 Active Record object, create it from values passed in
    '''</summary>
    Public Shared Sub Update(ByVal varPK_LancamentoPOC As Integer, ByVal varFK_Encargo As Integer, ByVal varDataLancamento As DateTime, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Integer, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varAnulacaoDePK_LancamentoPOC As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Integer, ByVal varFK_ReqFundosPessoal As Integer, ByVal varFK_GuiaMaterial As Integer, ByVal varFK_GuiaPessoal As Integer, ByVal varFK_FolhaVencimentos As Integer, ByVal varFK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoDespesaValor As Integer, ByVal varFK_RelacaoNecessidade As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCECargaHorVenc As Integer, ByVal varFK_RelacaoNecessidadeSASE As Integer, ByVal varFK_EncargoSASE As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varFK_FolhaCofreSASE As Integer, ByVal varFK_BalancoValorSASE As Integer, ByVal varFk_SaldosIniciais As Integer, ByVal varFk_BalancoExistencias As Integer, ByVal varFk_AquisicaoBens As Integer, ByVal varFk_AbateBens As Integer, varAnoEncerrAnalitica As Integer, varTipoEncerrAbertura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Starts from a blank record instead of loading the row, so any column left unset would
        ' come from the class defaults, not from the stored row. That is why every column is
        ' assigned below.
        Dim item As New M_LancamentoPOC_2020()
        ' The key selects the row that the update targets. Because the record is not loaded,
        ' nothing here checks that a row with this key exists.
        item.PK_LancamentoPOC = varPK_LancamentoPOC
        ' Every argument is assigned, in the same order as in Insert. A 0 passed here replaces
        ' whatever the stored row held, NULL included.
        item.FK_Encargo = varFK_Encargo
        ' A real date always replaces the stored one. Update cannot set DataLancamento back to
        ' NULL.
        item.DataLancamento = varDataLancamento
        item.CodigoTipoLancamento = varCodigoTipoLancamento
        item.NumeroLancamento = varNumeroLancamento
        item.DescricaoLancamento = varDescricaoLancamento
        item.ContaPOC = varContaPOC
        ' Both amounts are overwritten. A row whose debit was NULL ends up with whatever the
        ' caller passes, typically 0.
        item.ValorDebito = varValorDebito
        item.ValorCredito = varValorCredito
        item.FK_Escola = varFK_Escola
        item.AnoEconomico = varAnoEconomico
        item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
        item.FK_FolhaCofre = varFK_FolhaCofre
        ' After Update, the flag holds exactly the Boolean passed in, never NULL.
        item.AlteracaoManual = varAlteracaoManual
        item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
        item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
        item.FK_GuiaMaterial = varFK_GuiaMaterial
        item.FK_GuiaPessoal = varFK_GuiaPessoal
        item.FK_FolhaVencimentos = varFK_FolhaVencimentos
        item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
        item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
        item.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
        item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
        item.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
        item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
        item.FK_EncargoSASE = varFK_EncargoSASE
        item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
        item.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
        item.FK_BalancoValorSASE = varFK_BalancoValorSASE
        item.Fk_SaldosIniciais = varFk_SaldosIniciais
        item.Fk_BalancoExistencias = varFk_BalancoExistencias
        item.Fk_AquisicaoBens = varFk_AquisicaoBens
        item.Fk_AbateBens = varFk_AbateBens
        item.AnoEncerrAnalitica = varAnoEncerrAnalitica
        ' A Nothing passed for a string column is handed to the setter unchanged.
        item.TipoEncerrAbertura = varTipoEncerrAbertura
        ' All four audit values are overwritten by the update with whatever the caller passes,
        ' including the creation fields.
        item.CreatedOn = varCreatedOn
        ' CreatedBy is replaced as well. A caller that passes Nothing here hands Nothing to
        ' SetColumnValue for that column.
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Clearing IsNew makes the Save below update the row whose key is varPK_LancamentoPOC. The
        ' item was built with New() and never loaded, so nothing is read from the database first.
        ' Every column is assigned from the arguments, which means the caller must also pass the
        ' current values of fields it does not mean to change, CreatedOn and CreatedBy included.
        item.IsNew = False
        ' Same user lookup as in Insert: the request user inside ASP.NET, the thread principal
        ' anywhere else.
        If HttpContext.Current IsNot Nothing Then
            ' Save receives the request's user name, exactly as in Insert.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Outside a request, the thread principal's name is used, matching the Else branch in
            ' Insert.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Each accessor in this region reads the column by position, so its index must match the order
    ''' in which GetTableSchema adds the columns. Adding, removing or reordering a column there
    ''' shifts every later index, and these accessors then return the wrong column without any
    ''' error. For example, PK_LancamentoPOC is added first, so it is Columns(0); ModifiedBy is the
    ''' 39th column added, so it is Columns(38).
    ''' </summary>
    Public Shared ReadOnly Property PK_LancamentoPOCColumn() As TableSchema.TableColumn
        Get
            ' Goes through the Schema property, so this accessor can be read before any instance
            ' exists, and the table is built on first use.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            ' Index 1, because FK_Encargo is the second Add in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 2, DataLancamento, the first DateTime column.
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property CodigoTipoLancamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 3, the first AnsiString column.
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property NumeroLancamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property DescricaoLancamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
        Get
            ' Index 7, ValorDebito. Its neighbour at index 8 is ValorCredito, matching the order
            ' in which the two are declared.
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            ' Index 9, FK_Escola, declared straight after the two amounts.
            Return Schema.Columns(9)
        End Get
    End Property
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    Public Shared ReadOnly Property AnulacaoDePK_LancamentoPOCColumn() As TableSchema.TableColumn
        Get
            ' Index 11, the column typed to match the key at index 0.
            Return Schema.Columns(11)
        End Get
    End Property
    Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    Public Shared ReadOnly Property AlteracaoManualColumn() As TableSchema.TableColumn
        Get
            ' Index 13, AlteracaoManual, the only Boolean column.
            Return Schema.Columns(13)
        End Get
    End Property
    Public Shared ReadOnly Property FK_ReqFundosMaterialColumn() As TableSchema.TableColumn
        Get
            ' Index 14, the start of the run of Int32 link columns that ends at index 32.
            Return Schema.Columns(14)
        End Get
    End Property
    Public Shared ReadOnly Property FK_ReqFundosPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property
    Public Shared ReadOnly Property FK_GuiaMaterialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property
    Public Shared ReadOnly Property FK_GuiaPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property
    Public Shared ReadOnly Property FK_FolhaVencimentosColumn() As TableSchema.TableColumn
        Get
            ' Index 18, FK_FolhaVencimentos.
            Return Schema.Columns(18)
        End Get
    End Property
    Public Shared ReadOnly Property FK_OrcamentoReceitaValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property
    Public Shared ReadOnly Property FK_OrcamentoDespesaValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property
    Public Shared ReadOnly Property FK_RelacaoNecessidadeColumn() As TableSchema.TableColumn
        Get
            ' Index 21, FK_RelacaoNecessidade. Its SASE counterpart sits three places later, at
            ' index 24.
            Return Schema.Columns(21)
        End Get
    End Property
    Public Shared ReadOnly Property FK_POCEAmortizacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property
    Public Shared ReadOnly Property FK_POCECargaHorVencColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property
    Public Shared ReadOnly Property FK_RelacaoNecessidadeSASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property
    Public Shared ReadOnly Property FK_EncargoSASEColumn() As TableSchema.TableColumn
        Get
            ' Index 25, FK_EncargoSASE. The first FK_Encargo is at index 1.
            Return Schema.Columns(25)
        End Get
    End Property
    Public Shared ReadOnly Property FK_ReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property
    Public Shared ReadOnly Property FK_FolhaCofreSASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(27)
        End Get
    End Property
    Public Shared ReadOnly Property FK_BalancoValorSASEColumn() As TableSchema.TableColumn
        Get
            ' Index 28, the last FK_ name before the Fk_ spelling begins.
            Return Schema.Columns(28)
        End Get
    End Property
    Public Shared ReadOnly Property Fk_SaldosIniciaisColumn() As TableSchema.TableColumn
        Get
            ' Index 29, the first of the four Fk_ columns.
            Return Schema.Columns(29)
        End Get
    End Property
    Public Shared ReadOnly Property Fk_BalancoExistenciasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(30)
        End Get
    End Property
    Public Shared ReadOnly Property Fk_AquisicaoBensColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(31)
        End Get
    End Property
    Public Shared ReadOnly Property Fk_AbateBensColumn() As TableSchema.TableColumn
        Get
            ' Index 32, the end of the Int32 link run.
            Return Schema.Columns(32)
        End Get
    End Property
    Public Shared ReadOnly Property AnoEncerrAnaliticaColumn() As TableSchema.TableColumn
        Get
            ' Index 33, AnoEncerrAnalitica.
            Return Schema.Columns(33)
        End Get
    End Property
    Public Shared ReadOnly Property TipoEncerrAberturaColumn() As TableSchema.TableColumn
        Get
            ' Index 34, TipoEncerrAbertura, the last column before the audit group.
            Return Schema.Columns(34)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 35, the first of the four audit columns.
            Return Schema.Columns(35)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(36)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(37)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Index 38, the highest index. Asking Schema.Columns for a position above this one
            ' goes past the 39 columns GetTableSchema adds.
            Return Schema.Columns(38)
        End Get
    End Property
#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Shared column-name strings, so accessors and callers refer to columns by one spelling
    ''' instead of literals.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, so x is there only
        ''' to make Columns compile. The useful content is the shared name strings below.
        ''' </summary>
        Dim x As Int32
        ''' <summary>
        ''' These strings are the keys that the property accessors pass to GetColumnValue and
        ''' SetColumnValue. Callers also pass them as columnName to New(columnName, columnValue).
        ''' Each must match a ColumnName declared in GetTableSchema, spelling and casing included.
        ''' For example, Fk_SaldosIniciais uses Fk_, not the FK_ used elsewhere.
        ''' </summary>
        Public Shared PK_LancamentoPOC As String = "PK_LancamentoPOC"
        ''' <summary>
        ''' Used by the FK_Encargo and FK_EncargoHasValue accessors. A caller can also pass it to
        ''' New(columnName, columnValue) to load by this link.
        ''' </summary>
        Public Shared FK_Encargo As String = "FK_Encargo"
        ''' <summary>
        ''' The key for both DataLancamento and DataLancamentoHasValue.
        ''' </summary>
        Public Shared DataLancamento As String = "DataLancamento"
        Public Shared CodigoTipoLancamento As String = "CodigoTipoLancamento"
        Public Shared NumeroLancamento As String = "NumeroLancamento"
        Public Shared DescricaoLancamento As String = "DescricaoLancamento"
        Public Shared ContaPOC As String = "ContaPOC"
        ''' <summary>
        ''' ValorDebito and ValorCredito are separate keys, matching their separate columns at
        ''' indexes 7 and 8.
        ''' </summary>
        Public Shared ValorDebito As String = "ValorDebito"
        Public Shared ValorCredito As String = "ValorCredito"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        ''' <summary>
        ''' The underscore sits inside the name, exactly as in the ColumnName declared in
        ''' GetTableSchema.
        ''' </summary>
        Public Shared AnulacaoDePK_LancamentoPOC As String = "AnulacaoDePK_LancamentoPOC"
        Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
        ''' <summary>
        ''' The key for the only Boolean column.
        ''' </summary>
        Public Shared AlteracaoManual As String = "AlteracaoManual"
        Public Shared FK_ReqFundosMaterial As String = "FK_ReqFundosMaterial"
        Public Shared FK_ReqFundosPessoal As String = "FK_ReqFundosPessoal"
        Public Shared FK_GuiaMaterial As String = "FK_GuiaMaterial"
        Public Shared FK_GuiaPessoal As String = "FK_GuiaPessoal"
        Public Shared FK_FolhaVencimentos As String = "FK_FolhaVencimentos"
        Public Shared FK_OrcamentoReceitaValor As String = "FK_OrcamentoReceitaValor"
        Public Shared FK_OrcamentoDespesaValor As String = "FK_OrcamentoDespesaValor"
        Public Shared FK_RelacaoNecessidade As String = "FK_RelacaoNecessidade"
        Public Shared FK_POCEAmortizacoes As String = "FK_POCEAmortizacoes"
        Public Shared FK_POCECargaHorVenc As String = "FK_POCECargaHorVenc"
        Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
        Public Shared FK_EncargoSASE As String = "FK_EncargoSASE"
        Public Shared FK_ReceitaNaoCobrada As String = "FK_ReceitaNaoCobrada"
        Public Shared FK_FolhaCofreSASE As String = "FK_FolhaCofreSASE"
        Public Shared FK_BalancoValorSASE As String = "FK_BalancoValorSASE"
        ''' <summary>
        ''' The Fk_ spelling matches the schema declaration and the property name, not the FK_ used
        ''' by the fields above it.
        ''' </summary>
        Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
        Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
        Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
        ''' <summary>
        ''' The last of the four Fk_ names. The names that follow have no Fk_ or FK_ prefix.
        ''' </summary>
        Public Shared Fk_AbateBens As String = "Fk_AbateBens"
        Public Shared AnoEncerrAnalitica As String = "AnoEncerrAnalitica"
        Public Shared TipoEncerrAbertura As String = "TipoEncerrAbertura"
        ''' <summary>
        ''' The four audit keys come last, in the same order as their columns at indexes 35 to 38.
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        ''' <summary>
        ''' ModifiedBy is the last name here, just as its column is the last one declared.
        ''' </summary>
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region

End Class
End Namespace
