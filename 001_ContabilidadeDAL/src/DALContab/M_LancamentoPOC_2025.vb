Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_LancamentoPOC_2025 table.
''' </summary>
<Serializable()> Public Class M_LancamentoPOC_2025
    Inherits ActiveRecord(Of M_LancamentoPOC_2025)

#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Builds a new, unsaved record with SetDefaults applied, so a later Save inserts a row.
    ''' </summary>
    Public Sub New()

        ' The schema must exist before defaults are applied or a row is loaded, so this call comes
        ' first in every constructor.
        SetSQLProps()
        ' Defaults are filled in after the schema exists and before the record is flagged new.
        ' Columns the caller never assigns therefore start from SetDefaults rather than from
        ' nothing. Insert and Update both start from a record built this way.
        InitSetDefaults()
        ' Insert relies on this new state so that its Save adds a row. Update starts from the same
        ' state and has to clear it through IsNew before it saves.
        MarkNew()

    End Sub


    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults is applied. When it is False, no defaults
    ''' are applied at all, unlike the parameterless constructor. In both cases the record is marked
    ''' new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)

        ' The schema comes first here as well, because ForceDefaults and MarkNew both act on a
        ' record whose column list is taken from it.
        SetSQLProps()
        ' InitSetDefaults is not called in this constructor, so neither branch reaches
        ' SetDefaults. ForceDefaults is the only defaults call this constructor can make.
        If useDatabaseDefaults Then
            ' Only this constructor calls ForceDefaults. The parameterless and loading
            ' constructors go through InitSetDefaults instead.
            ForceDefaults()
        End If
        MarkNew()

    End Sub

    ''' <summary>
    ''' Shared by the parameterless constructor and both loading constructors. It is the only place
    ''' SetDefaults is called.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()

    End Sub


    ''' <summary>
    ''' Loads the row whose PK_LancamentoPOC equals keyID. Defaults are applied first, and the
    ''' loaded values then take their place. Unlike the first two constructors, this one never calls
    ''' MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)

        ' Building the schema first lets LoadByKey find the key column, PK_LancamentoPOC at index
        ' 0, and map the loaded row onto the declared columns.
        SetSQLProps()
        InitSetDefaults()
        ' keyID is typed Object, so nothing converts it to the Int32 key type at compile time.
        ' LoadByKey receives the value exactly as the caller passed it.
        LoadByKey(keyID)

    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column. Pass one of the Columns constants as columnName so the name
    ''' matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)

        ' The order matches the other loading constructor: schema, then defaults, then the load.
        ' That way LoadByParam can resolve columnName against columns that already exist.
        SetSQLProps()
        InitSetDefaults()
        ' columnName must name a column declared in GetTableSchema, and those names mix the FK_
        ' and Fk_ prefixes. For example, Fk_SaldosIniciais has a lowercase k, and the matching
        ' Columns constant carries that spelling.
        LoadByParam(columnName, columnValue)

    End Sub

    ''' <summary>
    ''' This is Shared so the static Schema property can build the schema before any instance
    ''' exists.
    ''' </summary>
    Protected Shared Sub SetSQLProps()

        ' Every constructor and the Schema property end up here. After the first call,
        ' GetTableSchema returns straight from its IsSchemaInitialized check, so the 39 columns
        ' are built once rather than once per record.
        GetTableSchema()

    End Sub

#End Region

#Region " Schema Accessor "

    ''' <summary>
    ''' Building the schema on first access lets CreateQuery and the typed column accessors work
    ''' even when no record has been constructed yet.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table

        Get
            ' BaseSchema is assigned at the end of GetTableSchema, after all 39 columns are added.
            ' A Nothing here means this class has not yet built its schema.
            If BaseSchema Is Nothing Then
                ' SetSQLProps is Shared, so it runs with no instance at hand. It reaches
                ' GetTableSchema, which fills BaseSchema before the Return below reads it.
                SetSQLProps()
            End If

            ' CreateQuery, every typed column accessor and every record of this class take their
            ' columns from the object returned here.
            Return BaseSchema

        End Get

    End Property


    ''' <summary>
    ''' Declares one Int32 key and 38 nullable data columns for dbo.M_LancamentoPOC_2025, stores the
    ''' result in BaseSchema and registers it with the provider. The property accessors, the typed
    ''' column accessors and CreateQuery all depend on what is built here.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        ' Every constructor calls this through SetSQLProps. The guard keeps the column list from
        ' being rebuilt for each new record, so all instances and the static accessors share one
        ' schema.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As New TableSchema.Table("M_LancamentoPOC_2025", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added to this collection in declaration order, and the typed column
            ' accessors depend on that order by index.
            tblSchema.Columns = New TableSchema.TableColumnCollection
            ' The schema name qualifies the table as dbo.M_LancamentoPOC_2025 in the SQL built
            ' from this schema.
            tblSchema.SchemaName = "dbo"
            'columns

            Dim colvarPKLancamentoPOC As New TableSchema.TableColumn(tblSchema)
            colvarPKLancamentoPOC.ColumnName = "PK_LancamentoPOC"
            ' Int32 matches the Integer type of the PK_LancamentoPOC property and of the key
            ' argument that Update takes.
            colvarPKLancamentoPOC.DataType = DbType.Int32
            ' MaxLength is 0 for every Int32, DateTime, Double and Boolean column in this list.
            ' Only the six AnsiString columns declare a length: 50, 255, 100, 50, 250 and 250
            ' characters.
            colvarPKLancamentoPOC.MaxLength = 0
            ' The database assigns this value on insert, which is why Insert takes no key
            ' argument. Update needs the key to find the row.
            colvarPKLancamentoPOC.AutoIncrement = True
            colvarPKLancamentoPOC.IsNullable = False
            ' This is the only key column. Loading by key and saving an existing record both
            ' identify the row through it.
            colvarPKLancamentoPOC.IsPrimaryKey = True
            colvarPKLancamentoPOC.IsForeignKey = False
            colvarPKLancamentoPOC.IsReadOnly = False
            ' Added first, so PK_LancamentoPOC sits at index 0, the position
            ' PK_LancamentoPOCColumn reads.
            tblSchema.Columns.Add(colvarPKLancamentoPOC)

            ' FK_Encargo, at index 1, is the first of 26 nullable Int32 columns. Each of them is
            ' exposed through an Integer property that reads NULL as 0 and through a HasValue
            ' companion.
            Dim colvarFKEncargo As New TableSchema.TableColumn(tblSchema)
            colvarFKEncargo.ColumnName = "FK_Encargo"
            colvarFKEncargo.DataType = DbType.Int32
            colvarFKEncargo.MaxLength = 0
            colvarFKEncargo.AutoIncrement = False
            ' Nullable columns read through a non-nullable property need a HasValue companion, as
            ' FK_EncargoHasValue does, to tell NULL apart from 0.
            colvarFKEncargo.IsNullable = True
            colvarFKEncargo.IsPrimaryKey = False
            ' None of the reference columns is declared as a foreign key. They are stored and
            ' compared as plain nullable integers.
            colvarFKEncargo.IsForeignKey = False
            colvarFKEncargo.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKEncargo)

            ' DataLancamento goes in at index 2. It is one of three DateTime columns, with
            ' CreatedOn and ModifiedOn, and all three properties use the same 1900-01-01
            ' placeholder.
            Dim colvarDataLancamento As New TableSchema.TableColumn(tblSchema)
            colvarDataLancamento.ColumnName = "DataLancamento"
            ' A NULL here reads back through DataLancamento as 1900-01-01, not as an empty date.
            colvarDataLancamento.DataType = DbType.DateTime
            colvarDataLancamento.MaxLength = 0
            colvarDataLancamento.AutoIncrement = False
            colvarDataLancamento.IsNullable = True
            colvarDataLancamento.IsPrimaryKey = False
            colvarDataLancamento.IsForeignKey = False
            colvarDataLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataLancamento)

            ' CodigoTipoLancamento sits at index 3 and is the first of the six AnsiString columns.
            Dim colvarCodigoTipoLancamento As New TableSchema.TableColumn(tblSchema)
            colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
            ' AnsiString is a non-Unicode text type. Characters outside the database code page may
            ' not be stored as entered.
            colvarCodigoTipoLancamento.DataType = DbType.AnsiString
            ' Values longer than 50 characters do not fit this column.
            colvarCodigoTipoLancamento.MaxLength = 50
            colvarCodigoTipoLancamento.AutoIncrement = False
            colvarCodigoTipoLancamento.IsNullable = True
            colvarCodigoTipoLancamento.IsPrimaryKey = False
            colvarCodigoTipoLancamento.IsForeignKey = False
            colvarCodigoTipoLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarCodigoTipoLancamento)

            ' NumeroLancamento is added at index 4. Its value is whatever a caller assigns; unlike
            ' the auto-increment key, nothing in this class generates or increments it.
            Dim colvarNumeroLancamento As New TableSchema.TableColumn(tblSchema)
            colvarNumeroLancamento.ColumnName = "NumeroLancamento"
            colvarNumeroLancamento.DataType = DbType.Int32
            colvarNumeroLancamento.MaxLength = 0
            colvarNumeroLancamento.AutoIncrement = False
            colvarNumeroLancamento.IsNullable = True
            colvarNumeroLancamento.IsPrimaryKey = False
            colvarNumeroLancamento.IsForeignKey = False
            colvarNumeroLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumeroLancamento)

            ' DescricaoLancamento sits at index 5. At 255 characters it is the widest text column
            ' here, ahead of CreatedBy and ModifiedBy at 250.
            Dim colvarDescricaoLancamento As New TableSchema.TableColumn(tblSchema)
            colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
            colvarDescricaoLancamento.DataType = DbType.AnsiString
            ' Descriptions are limited to 255 characters.
            colvarDescricaoLancamento.MaxLength = 255
            colvarDescricaoLancamento.AutoIncrement = False
            colvarDescricaoLancamento.IsNullable = True
            colvarDescricaoLancamento.IsPrimaryKey = False
            colvarDescricaoLancamento.IsForeignKey = False
            colvarDescricaoLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarDescricaoLancamento)

            ' ContaPOC is added at index 6 with room for 100 characters, twice the 50 allowed for
            ' CodigoTipoLancamento and TipoEncerrAbertura.
            Dim colvarContaPOC As New TableSchema.TableColumn(tblSchema)
            colvarContaPOC.ColumnName = "ContaPOC"
            colvarContaPOC.DataType = DbType.AnsiString
            ' ContaPOC is kept as text, so values compare as strings. For example, "10" sorts
            ' before "9".
            colvarContaPOC.MaxLength = 100
            colvarContaPOC.AutoIncrement = False
            colvarContaPOC.IsNullable = True
            colvarContaPOC.IsPrimaryKey = False
            colvarContaPOC.IsForeignKey = False
            colvarContaPOC.IsReadOnly = False
            tblSchema.Columns.Add(colvarContaPOC)

            ' ValorDebito goes in at index 7 and ValorCredito at index 8. These two are the only
            ' floating-point columns in the table.
            Dim colvarValorDebito As New TableSchema.TableColumn(tblSchema)
            colvarValorDebito.ColumnName = "ValorDebito"
            ' Double is binary floating point, so sums may differ from the decimal result in the
            ' last digits. For example, 0.1 + 0.2 gives 0.30000000000000004, so compare debit and
            ' credit totals after rounding.
            colvarValorDebito.DataType = DbType.Double
            colvarValorDebito.MaxLength = 0
            colvarValorDebito.AutoIncrement = False
            colvarValorDebito.IsNullable = True
            colvarValorDebito.IsPrimaryKey = False
            colvarValorDebito.IsForeignKey = False
            colvarValorDebito.IsReadOnly = False
            tblSchema.Columns.Add(colvarValorDebito)

            ' Each amount column is nullable on its own, so a row can hold a debit, a credit, both
            ' or neither. Nothing in the schema ties one amount to the other.
            Dim colvarValorCredito As New TableSchema.TableColumn(tblSchema)
            colvarValorCredito.ColumnName = "ValorCredito"
            ' Credits use the same Double type as debits and carry the same rounding behaviour.
            colvarValorCredito.DataType = DbType.Double
            colvarValorCredito.MaxLength = 0
            colvarValorCredito.AutoIncrement = False
            colvarValorCredito.IsNullable = True
            colvarValorCredito.IsPrimaryKey = False
            colvarValorCredito.IsForeignKey = False
            colvarValorCredito.IsReadOnly = False
            tblSchema.Columns.Add(colvarValorCredito)

            ' FK_Escola is added at index 9, the position FK_EscolaColumn reads.
            Dim colvarFKEscola As New TableSchema.TableColumn(tblSchema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKEscola)

            ' AnoEconomico goes in at index 10 as an Int32. The schema does not link it to
            ' DataLancamento, so the two can disagree on a row.
            Dim colvarAnoEconomico As New TableSchema.TableColumn(tblSchema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            tblSchema.Columns.Add(colvarAnoEconomico)

            ' AnulacaoDePK_LancamentoPOC, at index 11, has the same Int32 type as
            ' PK_LancamentoPOC. It is neither key nor auto-increment, so callers set its value.
            Dim colvarAnulacaoDePKLancamentoPOC As New TableSchema.TableColumn(tblSchema)
            colvarAnulacaoDePKLancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
            colvarAnulacaoDePKLancamentoPOC.DataType = DbType.Int32
            colvarAnulacaoDePKLancamentoPOC.MaxLength = 0
            colvarAnulacaoDePKLancamentoPOC.AutoIncrement = False
            colvarAnulacaoDePKLancamentoPOC.IsNullable = True
            colvarAnulacaoDePKLancamentoPOC.IsPrimaryKey = False
            colvarAnulacaoDePKLancamentoPOC.IsForeignKey = False
            colvarAnulacaoDePKLancamentoPOC.IsReadOnly = False
            tblSchema.Columns.Add(colvarAnulacaoDePKLancamentoPOC)

            ' FK_FolhaCofre is added at index 12. FK_FolhaCofreSASE, at index 27, is a separate
            ' column with the same type and settings.
            Dim colvarFKFolhaCofre As New TableSchema.TableColumn(tblSchema)
            colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFKFolhaCofre.DataType = DbType.Int32
            colvarFKFolhaCofre.MaxLength = 0
            colvarFKFolhaCofre.AutoIncrement = False
            colvarFKFolhaCofre.IsNullable = True
            colvarFKFolhaCofre.IsPrimaryKey = False
            colvarFKFolhaCofre.IsForeignKey = False
            colvarFKFolhaCofre.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFolhaCofre)

            ' AlteracaoManual goes in at index 13 and is the only Boolean column in the table.
            Dim colvarAlteracaoManual As New TableSchema.TableColumn(tblSchema)
            colvarAlteracaoManual.ColumnName = "AlteracaoManual"
            ' A NULL here reads back through AlteracaoManual as False.
            colvarAlteracaoManual.DataType = DbType.Boolean
            colvarAlteracaoManual.MaxLength = 0
            colvarAlteracaoManual.AutoIncrement = False
            colvarAlteracaoManual.IsNullable = True
            colvarAlteracaoManual.IsPrimaryKey = False
            colvarAlteracaoManual.IsForeignKey = False
            colvarAlteracaoManual.IsReadOnly = False
            tblSchema.Columns.Add(colvarAlteracaoManual)

            ' FK_ReqFundosMaterial is added at index 14 and FK_ReqFundosPessoal next at 15. The
            ' Guia pair that follows keeps the same Material-then-Pessoal order.
            Dim colvarFKReqFundosMaterial As New TableSchema.TableColumn(tblSchema)
            colvarFKReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
            colvarFKReqFundosMaterial.DataType = DbType.Int32
            colvarFKReqFundosMaterial.MaxLength = 0
            colvarFKReqFundosMaterial.AutoIncrement = False
            colvarFKReqFundosMaterial.IsNullable = True
            colvarFKReqFundosMaterial.IsPrimaryKey = False
            colvarFKReqFundosMaterial.IsForeignKey = False
            colvarFKReqFundosMaterial.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKReqFundosMaterial)

            Dim colvarFKReqFundosPessoal As New TableSchema.TableColumn(tblSchema)
            colvarFKReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
            colvarFKReqFundosPessoal.DataType = DbType.Int32
            colvarFKReqFundosPessoal.MaxLength = 0
            colvarFKReqFundosPessoal.AutoIncrement = False
            colvarFKReqFundosPessoal.IsNullable = True
            colvarFKReqFundosPessoal.IsPrimaryKey = False
            colvarFKReqFundosPessoal.IsForeignKey = False
            colvarFKReqFundosPessoal.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKReqFundosPessoal)

            ' FK_GuiaMaterial takes index 16 and FK_GuiaPessoal index 17.
            Dim colvarFKGuiaMaterial As New TableSchema.TableColumn(tblSchema)
            colvarFKGuiaMaterial.ColumnName = "FK_GuiaMaterial"
            colvarFKGuiaMaterial.DataType = DbType.Int32
            colvarFKGuiaMaterial.MaxLength = 0
            colvarFKGuiaMaterial.AutoIncrement = False
            colvarFKGuiaMaterial.IsNullable = True
            colvarFKGuiaMaterial.IsPrimaryKey = False
            colvarFKGuiaMaterial.IsForeignKey = False
            colvarFKGuiaMaterial.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKGuiaMaterial)

            Dim colvarFKGuiaPessoal As New TableSchema.TableColumn(tblSchema)
            colvarFKGuiaPessoal.ColumnName = "FK_GuiaPessoal"
            colvarFKGuiaPessoal.DataType = DbType.Int32
            colvarFKGuiaPessoal.MaxLength = 0
            colvarFKGuiaPessoal.AutoIncrement = False
            colvarFKGuiaPessoal.IsNullable = True
            colvarFKGuiaPessoal.IsPrimaryKey = False
            colvarFKGuiaPessoal.IsForeignKey = False
            colvarFKGuiaPessoal.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKGuiaPessoal)

            ' FK_FolhaVencimentos is added at index 18.
            Dim colvarFKFolhaVencimentos As New TableSchema.TableColumn(tblSchema)
            colvarFKFolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
            colvarFKFolhaVencimentos.DataType = DbType.Int32
            colvarFKFolhaVencimentos.MaxLength = 0
            colvarFKFolhaVencimentos.AutoIncrement = False
            colvarFKFolhaVencimentos.IsNullable = True
            colvarFKFolhaVencimentos.IsPrimaryKey = False
            colvarFKFolhaVencimentos.IsForeignKey = False
            colvarFKFolhaVencimentos.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFolhaVencimentos)

            ' FK_OrcamentoReceitaValor takes index 19 and FK_OrcamentoDespesaValor index 20. They
            ' are independent nullable columns, so a row can carry either, both or neither.
            Dim colvarFKOrcamentoReceitaValor As New TableSchema.TableColumn(tblSchema)
            colvarFKOrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
            colvarFKOrcamentoReceitaValor.DataType = DbType.Int32
            colvarFKOrcamentoReceitaValor.MaxLength = 0
            colvarFKOrcamentoReceitaValor.AutoIncrement = False
            colvarFKOrcamentoReceitaValor.IsNullable = True
            colvarFKOrcamentoReceitaValor.IsPrimaryKey = False
            colvarFKOrcamentoReceitaValor.IsForeignKey = False
            colvarFKOrcamentoReceitaValor.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKOrcamentoReceitaValor)

            Dim colvarFKOrcamentoDespesaValor As New TableSchema.TableColumn(tblSchema)
            colvarFKOrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
            colvarFKOrcamentoDespesaValor.DataType = DbType.Int32
            colvarFKOrcamentoDespesaValor.MaxLength = 0
            colvarFKOrcamentoDespesaValor.AutoIncrement = False
            colvarFKOrcamentoDespesaValor.IsNullable = True
            colvarFKOrcamentoDespesaValor.IsPrimaryKey = False
            colvarFKOrcamentoDespesaValor.IsForeignKey = False
            colvarFKOrcamentoDespesaValor.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKOrcamentoDespesaValor)

            ' FK_RelacaoNecessidade is added at index 21, and FK_POCEAmortizacoes and
            ' FK_POCECargaHorVenc follow at 22 and 23.
            Dim colvarFKRelacaoNecessidade As New TableSchema.TableColumn(tblSchema)
            colvarFKRelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
            colvarFKRelacaoNecessidade.DataType = DbType.Int32
            colvarFKRelacaoNecessidade.MaxLength = 0
            colvarFKRelacaoNecessidade.AutoIncrement = False
            colvarFKRelacaoNecessidade.IsNullable = True
            colvarFKRelacaoNecessidade.IsPrimaryKey = False
            colvarFKRelacaoNecessidade.IsForeignKey = False
            colvarFKRelacaoNecessidade.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKRelacaoNecessidade)

            Dim colvarFKPOCEAmortizacoes As New TableSchema.TableColumn(tblSchema)
            colvarFKPOCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFKPOCEAmortizacoes.DataType = DbType.Int32
            colvarFKPOCEAmortizacoes.MaxLength = 0
            colvarFKPOCEAmortizacoes.AutoIncrement = False
            colvarFKPOCEAmortizacoes.IsNullable = True
            colvarFKPOCEAmortizacoes.IsPrimaryKey = False
            colvarFKPOCEAmortizacoes.IsForeignKey = False
            colvarFKPOCEAmortizacoes.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKPOCEAmortizacoes)

            Dim colvarFKPOCECargaHorVenc As New TableSchema.TableColumn(tblSchema)
            colvarFKPOCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
            colvarFKPOCECargaHorVenc.DataType = DbType.Int32
            colvarFKPOCECargaHorVenc.MaxLength = 0
            colvarFKPOCECargaHorVenc.AutoIncrement = False
            colvarFKPOCECargaHorVenc.IsNullable = True
            colvarFKPOCECargaHorVenc.IsPrimaryKey = False
            colvarFKPOCECargaHorVenc.IsForeignKey = False
            colvarFKPOCECargaHorVenc.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKPOCECargaHorVenc)

            ' FK_RelacaoNecessidadeSASE at index 24 is stored apart from FK_RelacaoNecessidade at
            ' 21, so setting one leaves the other unchanged. FK_EncargoSASE (25) and FK_Encargo
            ' (1) follow the same pattern, as do FK_FolhaCofreSASE (27) and FK_FolhaCofre (12).
            Dim colvarFKRelacaoNecessidadeSASE As New TableSchema.TableColumn(tblSchema)
            colvarFKRelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
            colvarFKRelacaoNecessidadeSASE.DataType = DbType.Int32
            colvarFKRelacaoNecessidadeSASE.MaxLength = 0
            colvarFKRelacaoNecessidadeSASE.AutoIncrement = False
            colvarFKRelacaoNecessidadeSASE.IsNullable = True
            colvarFKRelacaoNecessidadeSASE.IsPrimaryKey = False
            colvarFKRelacaoNecessidadeSASE.IsForeignKey = False
            colvarFKRelacaoNecessidadeSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKRelacaoNecessidadeSASE)

            ' FK_EncargoSASE is added at index 25.
            Dim colvarFKEncargoSASE As New TableSchema.TableColumn(tblSchema)
            colvarFKEncargoSASE.ColumnName = "FK_EncargoSASE"
            colvarFKEncargoSASE.DataType = DbType.Int32
            colvarFKEncargoSASE.MaxLength = 0
            colvarFKEncargoSASE.AutoIncrement = False
            colvarFKEncargoSASE.IsNullable = True
            colvarFKEncargoSASE.IsPrimaryKey = False
            colvarFKEncargoSASE.IsForeignKey = False
            colvarFKEncargoSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKEncargoSASE)

            ' FK_ReceitaNaoCobrada takes index 26, between FK_EncargoSASE and FK_FolhaCofreSASE.
            Dim colvarFKReceitaNaoCobrada As New TableSchema.TableColumn(tblSchema)
            colvarFKReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
            colvarFKReceitaNaoCobrada.DataType = DbType.Int32
            colvarFKReceitaNaoCobrada.MaxLength = 0
            colvarFKReceitaNaoCobrada.AutoIncrement = False
            colvarFKReceitaNaoCobrada.IsNullable = True
            colvarFKReceitaNaoCobrada.IsPrimaryKey = False
            colvarFKReceitaNaoCobrada.IsForeignKey = False
            colvarFKReceitaNaoCobrada.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKReceitaNaoCobrada)

            ' FK_FolhaCofreSASE is added at index 27.
            Dim colvarFKFolhaCofreSASE As New TableSchema.TableColumn(tblSchema)
            colvarFKFolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
            colvarFKFolhaCofreSASE.DataType = DbType.Int32
            colvarFKFolhaCofreSASE.MaxLength = 0
            colvarFKFolhaCofreSASE.AutoIncrement = False
            colvarFKFolhaCofreSASE.IsNullable = True
            colvarFKFolhaCofreSASE.IsPrimaryKey = False
            colvarFKFolhaCofreSASE.IsForeignKey = False
            colvarFKFolhaCofreSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFolhaCofreSASE)

            ' FK_BalancoValorSASE takes index 28, the last column spelled with the FK_ prefix.
            Dim colvarFKBalancoValorSASE As New TableSchema.TableColumn(tblSchema)
            colvarFKBalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
            colvarFKBalancoValorSASE.DataType = DbType.Int32
            colvarFKBalancoValorSASE.MaxLength = 0
            colvarFKBalancoValorSASE.AutoIncrement = False
            colvarFKBalancoValorSASE.IsNullable = True
            colvarFKBalancoValorSASE.IsPrimaryKey = False
            colvarFKBalancoValorSASE.IsForeignKey = False
            colvarFKBalancoValorSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKBalancoValorSASE)

            ' From index 29 to 32 the reference columns are spelled Fk_ rather than FK_. The
            ' property names, the Columns constants and the XML attribute names in this class all
            ' copy that spelling.
            Dim colvarFkSaldosIniciais As New TableSchema.TableColumn(tblSchema)
            colvarFkSaldosIniciais.ColumnName = "Fk_SaldosIniciais"
            colvarFkSaldosIniciais.DataType = DbType.Int32
            colvarFkSaldosIniciais.MaxLength = 0
            colvarFkSaldosIniciais.AutoIncrement = False
            colvarFkSaldosIniciais.IsNullable = True
            colvarFkSaldosIniciais.IsPrimaryKey = False
            colvarFkSaldosIniciais.IsForeignKey = False
            colvarFkSaldosIniciais.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkSaldosIniciais)

            ' Fk_BalancoExistencias is added at index 30.
            Dim colvarFkBalancoExistencias As New TableSchema.TableColumn(tblSchema)
            colvarFkBalancoExistencias.ColumnName = "Fk_BalancoExistencias"
            colvarFkBalancoExistencias.DataType = DbType.Int32
            colvarFkBalancoExistencias.MaxLength = 0
            colvarFkBalancoExistencias.AutoIncrement = False
            colvarFkBalancoExistencias.IsNullable = True
            colvarFkBalancoExistencias.IsPrimaryKey = False
            colvarFkBalancoExistencias.IsForeignKey = False
            colvarFkBalancoExistencias.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkBalancoExistencias)

            ' Fk_AquisicaoBens takes index 31 and Fk_AbateBens index 32.
            Dim colvarFkAquisicaoBens As New TableSchema.TableColumn(tblSchema)
            colvarFkAquisicaoBens.ColumnName = "Fk_AquisicaoBens"
            colvarFkAquisicaoBens.DataType = DbType.Int32
            colvarFkAquisicaoBens.MaxLength = 0
            colvarFkAquisicaoBens.AutoIncrement = False
            colvarFkAquisicaoBens.IsNullable = True
            colvarFkAquisicaoBens.IsPrimaryKey = False
            colvarFkAquisicaoBens.IsForeignKey = False
            colvarFkAquisicaoBens.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkAquisicaoBens)

            Dim colvarFkAbateBens As New TableSchema.TableColumn(tblSchema)
            colvarFkAbateBens.ColumnName = "Fk_AbateBens"
            colvarFkAbateBens.DataType = DbType.Int32
            colvarFkAbateBens.MaxLength = 0
            colvarFkAbateBens.AutoIncrement = False
            colvarFkAbateBens.IsNullable = True
            colvarFkAbateBens.IsPrimaryKey = False
            colvarFkAbateBens.IsForeignKey = False
            colvarFkAbateBens.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkAbateBens)

            ' AnoEncerrAnalitica goes in at index 33. It is an Int32 like AnoEconomico, and its
            ' property also reads NULL as 0.
            Dim colvarAnoEncerrAnalitica As New TableSchema.TableColumn(tblSchema)
            colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
            colvarAnoEncerrAnalitica.DataType = DbType.Int32
            colvarAnoEncerrAnalitica.MaxLength = 0
            colvarAnoEncerrAnalitica.AutoIncrement = False
            colvarAnoEncerrAnalitica.IsNullable = True
            colvarAnoEncerrAnalitica.IsPrimaryKey = False
            colvarAnoEncerrAnalitica.IsForeignKey = False
            colvarAnoEncerrAnalitica.IsReadOnly = False
            tblSchema.Columns.Add(colvarAnoEncerrAnalitica)

            ' TipoEncerrAbertura takes index 34, the last column before the four audit columns.
            Dim colvarTipoEncerrAbertura As New TableSchema.TableColumn(tblSchema)
            colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
            colvarTipoEncerrAbertura.DataType = DbType.AnsiString
            ' TipoEncerrAbertura has the same 50-character limit as CodigoTipoLancamento.
            colvarTipoEncerrAbertura.MaxLength = 50
            colvarTipoEncerrAbertura.AutoIncrement = False
            colvarTipoEncerrAbertura.IsNullable = True
            colvarTipoEncerrAbertura.IsPrimaryKey = False
            colvarTipoEncerrAbertura.IsForeignKey = False
            colvarTipoEncerrAbertura.IsReadOnly = False
            tblSchema.Columns.Add(colvarTipoEncerrAbertura)

            ' CreatedOn starts the four audit columns at index 35, with CreatedBy, ModifiedOn and
            ' ModifiedBy at 36, 37 and 38. Insert and Update each take all four as explicit
            ' arguments.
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
            ' User names longer than 250 characters do not fit this column.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedBy)

            ' ModifiedOn, at index 37, uses the same DateTime type and 1900-01-01 placeholder as
            ' CreatedOn.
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

            ' ModifiedBy is added last, at index 38. That brings the count to the 39 columns the
            ' typed accessors index into.
            Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            ' ModifiedBy has the same 250-character limit as CreatedBy.
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)

            ' BaseSchema is assigned before the provider registration, so the Schema property
            ' stops calling SetSQLProps once this point is reached.
            BaseSchema = tblSchema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOC_2025", tblSchema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' This goes through Schema, so the schema is built first if nothing else has built it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call makes a new Query, so conditions added to one query are not seen by the next.
        Return New Query(Schema)
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' The key column is NOT NULL, so it has no HasValue companion.
    ''' </summary>
    <XmlAttribute("PK_LancamentoPOC")> _
    Public Property PK_LancamentoPOC() As Integer
        Get
            ' The key is read straight as Integer, with no nullable step, unlike every other
            ' numeric property here.
            Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOC)
        End Get
        Set(ByVal value As Integer)
            ' Setting the key changes which row a Save on an existing record addresses. Update
            ' relies on exactly this, assigning the key on a record it never loaded.
            SetColumnValue(Columns.PK_LancamentoPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' The XML attribute names repeat the column names, so serialized records use the same spelling
    ''' as the database, including the Fk_ columns.
    ''' </summary>
    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Integer
        Get
            ' Reading as Integer? keeps NULL visible. Only the branches below turn it into the
            ' plain Integer the property returns.
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_Encargo reads as 0, and the XML attribute carries that 0. Only
                ' FK_EncargoHasValue tells NULL apart from a stored 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter takes a plain Integer, so it can store 0 but never NULL; clearing the
            ' column goes through FK_EncargoHasValue.
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property

    ''' <summary>
    ''' The HasValue companions are left out of XML serialization. After an XML round trip, a NULL
    ''' comes back through the main property as a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            ' This is the same nullable read the getter uses. So False here always goes with
            ' FK_Encargo returning 0, while True together with a 0 means a stored 0.
            Return GetColumnValue(Of Integer?)(Columns.FK_Encargo).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' False always clears the column to NULL. True writes the placeholder 0 only when the
            ' column is NULL. A row already holding 42 keeps 42.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
            If Not value Then
                ' Passing Nothing to SetColumnValue is how each HasValue setter writes NULL. The
                ' main property setters never pass it, since their parameters are value types.
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' After an XML round trip, a NULL DataLancamento comes back as a stored 1900-01-01. The
    ''' attribute carries the getter's value, and the companion is not serialized.
    ''' </summary>
    <XmlAttribute("DataLancamento")> _
    Public Property DataLancamento() As DateTime
        Get
            ' The pattern matches the integer properties, with DateTime? in place of Integer?.
            Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataLancamento)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL date reads as 1900-01-01, so a real 1900-01-01 looks the same unless
                ' DataLancamentoHasValue is checked.
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            ' The setter takes a plain DateTime, so it can store 1900-01-01 but cannot clear the
            ' column. Only setting DataLancamentoHasValue to False writes NULL.
            SetColumnValue(Columns.DataLancamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataLancamentoHasValue() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DataLancamento).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataLancamento)
            If Not value Then
                ' This branch runs whenever value is False, whether or not the column held a date
                ' before.
                SetColumnValue(Columns.DataLancamento, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking the date as present stores 1900-01-01, the same placeholder the getter
                ' returns for NULL.
                SetColumnValue(Columns.DataLancamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion and no placeholder. The value is passed through as
    ''' GetColumnValue returns it.
    ''' </summary>
    <XmlAttribute("CodigoTipoLancamento")> _
    Public Property CodigoTipoLancamento() As String
        Get
            ' No length check is made here. A value longer than the 50 characters declared in the
            ' schema is passed on as given.
            Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoTipoLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL NumeroLancamento serializes as 0, like every other nullable integer attribute in this
    ''' class.
    ''' </summary>
    <XmlAttribute("NumeroLancamento")> _
    Public Property NumeroLancamento() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamento)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL NumeroLancamento reads as 0. Check NumeroLancamentoHasValue before
                ' treating 0 as a real number.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroLancamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroLancamentoHasValue() As Boolean
        Get
            ' True means a number is stored, possibly 0; False means the column is NULL.
            Return GetColumnValue(Of Integer?)(Columns.NumeroLancamento).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamento)
            If Not value Then
                SetColumnValue(Columns.NumeroLancamento, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Setting NumeroLancamentoHasValue to True on a NULL column stores 0, not a new
                ' sequence number.
                SetColumnValue(Columns.NumeroLancamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DescricaoLancamento")> _
    Public Property DescricaoLancamento() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
        End Get
        Set(ByVal value As String)
            ' The setter does not trim or shorten the text, so a description over 255 characters
            ' reaches SetColumnValue unchanged.
            SetColumnValue(Columns.DescricaoLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Account codes stay text from getter to setter, so leading zeros and separators are kept
    ''' exactly as assigned.
    ''' </summary>
    <XmlAttribute("ContaPOC")> _
    Public Property ContaPOC() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaPOC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' Both amounts read 0.0 for NULL, so ValorDebito - ValorCredito gives a row's net even when
    ''' one side is NULL. For example, a NULL debit and a credit of 25.5 give -25.5.
    ''' </summary>
    <XmlAttribute("ValorDebito")> _
    Public Property ValorDebito() As Double
        Get
            Dim value As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL debit reads as 0.0, so it adds nothing to a sum. NULL and a stored 0.0
                ' give the same total.
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            ' Storing 0.0 makes ValorDebitoHasValue True, while a NULL column keeps it False, even
            ' though the getter returns 0.0 either way.
            SetColumnValue(Columns.ValorDebito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorDebitoHasValue() As Boolean
        Get
            ' Use this rather than testing ValorDebito = 0 to tell whether a debit was recorded at
            ' all.
            Return GetColumnValue(Of Double?)(Columns.ValorDebito).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
            If Not value Then
                SetColumnValue(Columns.ValorDebito, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking the debit as present on a NULL column stores 0. An existing amount is
                ' left unchanged.
                SetColumnValue(Columns.ValorDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Summing ValorCredito over many rows counts NULL rows as 0.0. The total alone therefore
    ''' cannot show how many rows lacked a credit.
    ''' </summary>
    <XmlAttribute("ValorCredito")> _
    Public Property ValorCredito() As Double
        Get
            Dim value As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL credit reads as 0.0, in the same way as ValorDebito.
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorCredito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorCreditoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Double?)(Columns.ValorCredito).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
            If Not value Then
                SetColumnValue(Columns.ValorCredito, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking the credit as present on a NULL column stores 0. An existing amount is
                ' left unchanged.
                SetColumnValue(Columns.ValorCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The XML attribute carries 0 for a NULL FK_Escola, so a reader of the XML cannot tell a
    ''' missing value from a stored 0.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_Escola reads as 0. Filtering by FK_Escola = 0 cannot separate NULL
                ' rows from rows that store 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking FK_Escola as present stores 0 only when it was NULL.
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' Returning 0 for a missing year means a test for AnoEconomico = 0 matches both NULL
            ' rows and rows that store 0.
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL AnoEconomico reads as 0. Use AnoEconomicoHasValue to tell a missing year
                ' from a stored 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking AnoEconomico as present stores 0, not a calendar year.
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as assigned. This class does not check it against the PK_LancamentoPOC
    ''' of any other row.
    ''' </summary>
    <XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
    Public Property AnulacaoDePK_LancamentoPOC() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.AnulacaoDePK_LancamentoPOC)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL AnulacaoDePK_LancamentoPOC reads as 0. Only the HasValue companion tells
                ' NULL apart from a stored 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnulacaoDePK_LancamentoPOCHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.AnulacaoDePK_LancamentoPOC).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnulacaoDePK_LancamentoPOC)
            If Not value Then
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking AnulacaoDePK_LancamentoPOC as present stores 0 only when it was NULL.
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_FolhaCofre and FK_FolhaCofreSASE are read and written through separate column names, so
    ''' setting one never changes the other.
    ''' </summary>
    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_FolhaCofre reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If Not value Then
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_FolhaCofre, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The XML attribute carries False for a NULL flag, so NULL and a stored False serialize the
    ''' same way.
    ''' </summary>
    <XmlAttribute("AlteracaoManual")> _
    Public Property AlteracaoManual() As Boolean
        Get
            Dim value As Boolean? = GetColumnValue(Of Boolean?)(Columns.AlteracaoManual)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL flag reads as False, so NULL and an explicit False look the same without
                ' AlteracaoManualHasValue.
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Assigning False stores False and makes AlteracaoManualHasValue True. It does not
            ' clear the column.
            SetColumnValue(Columns.AlteracaoManual, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AlteracaoManualHasValue() As Boolean
        Get
            Return GetColumnValue(Of Boolean?)(Columns.AlteracaoManual).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.AlteracaoManual)
            If Not value Then
                SetColumnValue(Columns.AlteracaoManual, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking the flag as present on a NULL column stores False, not True.
                SetColumnValue(Columns.AlteracaoManual, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The seven properties from FK_ReqFundosMaterial through FK_OrcamentoDespesaValor repeat the
    ''' FK_Encargo pattern line for line, each with its own column constant.
    ''' </summary>
    <XmlAttribute("FK_ReqFundosMaterial")> _
    Public Property FK_ReqFundosMaterial() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReqFundosMaterial)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_ReqFundosMaterial reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReqFundosMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReqFundosMaterialHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_ReqFundosMaterial).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' myValue is read before any write, so the test below sees the column as it was when
            ' the setter was entered.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReqFundosMaterial)
            If Not value Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ReqFundosPessoal")> _
    Public Property FK_ReqFundosPessoal() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReqFundosPessoal)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_ReqFundosPessoal reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReqFundosPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReqFundosPessoalHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_ReqFundosPessoal).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a column that already holds a value, for example 17, leaves it at 17
            ' and makes no write.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReqFundosPessoal)
            If Not value Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_GuiaMaterial")> _
    Public Property FK_GuiaMaterial() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaMaterial)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_GuiaMaterial reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaMaterialHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_GuiaMaterial).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' When value is True the first test fails and the second decides: a NULL column gets
            ' 0, and a filled one is left alone.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaMaterial)
            If Not value Then
                SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_GuiaMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_GuiaPessoal")> _
    Public Property FK_GuiaPessoal() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaPessoal)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_GuiaPessoal reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaPessoalHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_GuiaPessoal).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaPessoal)
            If Not value Then
                SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_GuiaPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FolhaVencimentos")> _
    Public Property FK_FolhaVencimentos() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaVencimentos)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_FolhaVencimentos reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaVencimentos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaVencimentosHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_FolhaVencimentos).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting False twice in a row writes NULL both times. The False branch does not look
            ' at the current value.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaVencimentos)
            If Not value Then
                SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_FolhaVencimentos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_OrcamentoReceitaValor")> _
    Public Property FK_OrcamentoReceitaValor() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceitaValor)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_OrcamentoReceitaValor reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_OrcamentoReceitaValorHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceitaValor).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceitaValor)
            If Not value Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_OrcamentoDespesaValor")> _
    Public Property FK_OrcamentoDespesaValor() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoDespesaValor)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_OrcamentoDespesaValor reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_OrcamentoDespesaValorHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_OrcamentoDespesaValor).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoDespesaValor)
            If Not value Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidade")> _
    Public Property FK_RelacaoNecessidade() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidade)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_RelacaoNecessidade reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidade).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' The value read into myValue is used only by the True branch; the False branch writes
            ' NULL without looking at it.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidade)
            If Not value Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property FK_POCEAmortizacoes() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_POCEAmortizacoes reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_POCEAmortizacoesHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes)
            If Not value Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_POCECargaHorVenc")> _
    Public Property FK_POCECargaHorVenc() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCECargaHorVenc)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_POCECargaHorVenc reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCECargaHorVenc, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_POCECargaHorVencHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_POCECargaHorVenc).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCECargaHorVenc)
            If Not value Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The SASE properties read and write their own columns. FK_RelacaoNecessidadeSASE returns 0
    ''' for NULL even when FK_RelacaoNecessidade holds a value.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
    Public Property FK_RelacaoNecessidadeSASE() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_RelacaoNecessidadeSASE reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE)
            If Not value Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_EncargoSASE")> _
    Public Property FK_EncargoSASE() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_EncargoSASE reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_EncargoSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EncargoSASEHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE)
            If Not value Then
                SetColumnValue(Columns.FK_EncargoSASE, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_EncargoSASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ReceitaNaoCobrada")> _
    Public Property FK_ReceitaNaoCobrada() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_ReceitaNaoCobrada reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReceitaNaoCobradaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada)
            If Not value Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FolhaCofreSASE")> _
    Public Property FK_FolhaCofreSASE() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreSASE)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_FolhaCofreSASE reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaCofreSASEHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreSASE).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreSASE)
            If Not value Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_BalancoValorSASE")> _
    Public Property FK_BalancoValorSASE() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_BalancoValorSASE)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL FK_BalancoValorSASE reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_BalancoValorSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_BalancoValorSASEHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_BalancoValorSASE).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_BalancoValorSASE)
            If Not value Then
                SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.FK_BalancoValorSASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Visual Basic ignores case in identifiers, so FK_SaldosIniciais written in calling code
    ''' resolves to this property. The column-name string inside it still carries the lowercase k.
    ''' </summary>
    <XmlAttribute("Fk_SaldosIniciais")> _
    Public Property Fk_SaldosIniciais() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL Fk_SaldosIniciais reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_SaldosIniciais, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_SaldosIniciaisHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais)
            If Not value Then
                SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.Fk_SaldosIniciais, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_BalancoExistencias")> _
    Public Property Fk_BalancoExistencias() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL Fk_BalancoExistencias reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_BalancoExistencias, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_BalancoExistenciasHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias)
            If Not value Then
                SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.Fk_BalancoExistencias, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_AquisicaoBens")> _
    Public Property Fk_AquisicaoBens() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL Fk_AquisicaoBens reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_AquisicaoBens, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_AquisicaoBensHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' As with every integer companion here, True on a NULL column writes 0.
            ' Fk_AquisicaoBens then reads 0 from a stored value rather than from NULL.
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens)
            If Not value Then
                SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.Fk_AquisicaoBens, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_AbateBens")> _
    Public Property Fk_AbateBens() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AbateBens)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL Fk_AbateBens reads as 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_AbateBens, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_AbateBensHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_AbateBens).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AbateBens)
            If Not value Then
                SetColumnValue(Columns.Fk_AbateBens, Nothing)
            ElseIf value And Not myValue.HasValue Then
                SetColumnValue(Columns.Fk_AbateBens, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like AnoEconomico, this year is a plain Int32, and this class does not check it against any
    ''' date column.
    ''' </summary>
    <XmlAttribute("AnoEncerrAnalitica")> _
    Public Property AnoEncerrAnalitica() As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerrAnalitica)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL AnoEncerrAnalitica reads as 0. Use AnoEncerrAnaliticaHasValue to tell it
                ' from a stored 0.
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEncerrAnalitica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEncerrAnaliticaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.AnoEncerrAnalitica).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerrAnalitica)
            If Not value Then
                SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking AnoEncerrAnalitica as present stores 0, not a year.
                SetColumnValue(Columns.AnoEncerrAnalitica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoEncerrAbertura is a string column, so it has no HasValue companion. Its value is limited
    ''' to 50 characters by the schema.
    ''' </summary>
    <XmlAttribute("TipoEncerrAbertura")> _
    Public Property TipoEncerrAbertura() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoEncerrAbertura)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoEncerrAbertura, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL CreatedOn reads as 1900-01-01, so an unset creation time shows up as that
                ' date in listings and XML.
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            ' The setter stores the DateTime as passed, including its time of day. No rounding or
            ' clock reading happens here.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' The False branch clears the column whatever it held, including a real creation time.
            Dim myValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking CreatedOn as present on a NULL column stores 1900-01-01, not the current
                ' time.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatedBy holds at most 250 characters, as declared in the schema.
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

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value.HasValue Then
                Return value.Value
            Else
                ' A NULL ModifiedOn reads as 1900-01-01, the same placeholder as CreatedOn.
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Update writes this column from its varModifiedOn argument, so the stored time is
            ' whatever the caller passes.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim myValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not myValue.HasValue Then
                ' Marking ModifiedOn as present on a NULL column stores 1900-01-01, not the
                ' current time.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' ModifiedBy holds at most 250 characters, as declared in the schema.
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

#End Region

#Region " Inserts and Updates "

    ''' <summary>
    ''' Creates and saves one new row. PK_LancamentoPOC is not a parameter because the database
    ''' assigns it as an auto-increment column. Every nullable numeric, date and flag column
    ''' receives its argument as given, so a 0 is stored as 0, not NULL. To leave a column NULL, use
    ''' an instance and the matching HasValue property, then call Save.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varDataLancamento As DateTime, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Integer, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varAnulacaoDePK_LancamentoPOC As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Integer, ByVal varFK_ReqFundosPessoal As Integer, ByVal varFK_GuiaMaterial As Integer, ByVal varFK_GuiaPessoal As Integer, ByVal varFK_FolhaVencimentos As Integer, ByVal varFK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoDespesaValor As Integer, ByVal varFK_RelacaoNecessidade As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCECargaHorVenc As Integer, ByVal varFK_RelacaoNecessidadeSASE As Integer, ByVal varFK_EncargoSASE As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varFK_FolhaCofreSASE As Integer, ByVal varFK_BalancoValorSASE As Integer, ByVal varFk_SaldosIniciais As Integer, ByVal varFk_BalancoExistencias As Integer, ByVal varFk_AquisicaoBens As Integer, ByVal varFk_AbateBens As Integer, ByVal varAnoEncerrAnalitica As Integer, ByVal varTipoEncerrAbertura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The parameterless constructor marks the record new, so Save below inserts. The
        ' assignments that follow replace the defaults applied by SetDefaults for every column
        ' they touch.
        Dim item As New M_LancamentoPOC_2025()

        ' Once this line runs, FK_EncargoHasValue is True. The same holds for every nullable
        ' numeric, date and flag column assigned below, since each receives a value type.
        item.FK_Encargo = varFK_Encargo

        ' Passing 1900-01-01 stores that date. Such a row differs from one with a NULL date only
        ' in DataLancamentoHasValue, since the getter returns 1900-01-01 for both.
        item.DataLancamento = varDataLancamento

        ' Of the 38 arguments, only the six strings can carry Nothing. Every other argument is a
        ' value type and always supplies a value.
        item.CodigoTipoLancamento = varCodigoTipoLancamento

        ' NumeroLancamento is taken from the argument, and Insert does not compute a next number.
        ' Two calls with the same argument store the same number.
        item.NumeroLancamento = varNumeroLancamento

        item.DescricaoLancamento = varDescricaoLancamento

        ' The 100-character limit on ContaPOC is not checked before Save.
        item.ContaPOC = varContaPOC

        ' Debit and credit are separate arguments. Insert does not check that one of them is 0 or
        ' that they balance across rows.
        item.ValorDebito = varValorDebito

        item.ValorCredito = varValorCredito

        item.FK_Escola = varFK_Escola

        ' AnoEconomico is taken as given; Insert does not derive it from varDataLancamento.
        item.AnoEconomico = varAnoEconomico

        ' AnulacaoDePK_LancamentoPOC is stored as passed, and Insert does not look up the row it
        ' refers to.
        item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC

        item.FK_FolhaCofre = varFK_FolhaCofre

        ' A False argument stores False, not NULL, so AlteracaoManualHasValue reads True
        ' afterwards.
        item.AlteracaoManual = varAlteracaoManual

        ' Each of the 19 reference arguments from here down to varFk_AbateBens stores its value. A
        ' reference the caller does not need must still be passed, and the 0 given then lands in
        ' the row.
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

        ' AnoEncerrAnalitica receives its argument in the same way as AnoEconomico, so a 0
        ' argument stores 0.
        item.AnoEncerrAnalitica = varAnoEncerrAnalitica

        ' TipoEncerrAbertura, CreatedBy and ModifiedBy are strings, so a caller may pass Nothing
        ' for any of them.
        item.TipoEncerrAbertura = varTipoEncerrAbertura

        ' CreatedOn and ModifiedOn are separate arguments, so a caller can give them different
        ' values on insert.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside a web request, the request's signed-in user name is passed to Save. Outside one,
        ' the current thread principal's name is used instead. Update picks the user the same way,
        ' so keep both methods in step if this choice changes.
        If Not System.Web.HttpContext.Current Is Nothing Then
            ' Save inserts here because the constructor marked the record new. The user name is
            ' the only argument it receives.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' In a process with no HTTP context, the name comes from whatever principal the
            ' current thread carries.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Replaces every non-key column of the row identified by varPK_LancamentoPOC with the
    ''' arguments given. To change one field, a caller must pass the current values of all the
    ''' others, because each is written as passed. The numeric, date and flag parameters are not
    ''' nullable, so this method cannot set those columns to NULL. A 0 argument is stored as 0, and
    ''' a 1900-01-01 argument is stored as that date.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_LancamentoPOC As Integer, ByVal varFK_Encargo As Integer, ByVal varDataLancamento As DateTime, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Integer, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varAnulacaoDePK_LancamentoPOC As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Integer, ByVal varFK_ReqFundosPessoal As Integer, ByVal varFK_GuiaMaterial As Integer, ByVal varFK_GuiaPessoal As Integer, ByVal varFK_FolhaVencimentos As Integer, ByVal varFK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoDespesaValor As Integer, ByVal varFK_RelacaoNecessidade As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCECargaHorVenc As Integer, ByVal varFK_RelacaoNecessidadeSASE As Integer, ByVal varFK_EncargoSASE As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varFK_FolhaCofreSASE As Integer, ByVal varFK_BalancoValorSASE As Integer, ByVal varFk_SaldosIniciais As Integer, ByVal varFk_BalancoExistencias As Integer, ByVal varFk_AquisicaoBens As Integer, ByVal varFk_AbateBens As Integer, ByVal varAnoEncerrAnalitica As Integer, ByVal varTipoEncerrAbertura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The parameterless constructor marks the record new and applies SetDefaults. Both are
        ' undone or overwritten below: every column is assigned, and IsNew is cleared before
        ' saving.
        Dim item As New M_LancamentoPOC_2025()

        ' Assigning the key here loads nothing. It only tells Save which row to update once IsNew
        ' is cleared.
        item.PK_LancamentoPOC = varPK_LancamentoPOC

        ' As in Insert, every column is assigned, so a 0 argument overwrites whatever the row held
        ' before, including NULL.
        item.FK_Encargo = varFK_Encargo

        ' A 1900-01-01 argument writes that date over the stored DataLancamento, even where the
        ' row held NULL.
        item.DataLancamento = varDataLancamento

        item.CodigoTipoLancamento = varCodigoTipoLancamento

        ' NumeroLancamento is overwritten too. A caller changing only the description must pass
        ' the stored number back, or the number is replaced.
        item.NumeroLancamento = varNumeroLancamento

        item.DescricaoLancamento = varDescricaoLancamento

        item.ContaPOC = varContaPOC

        ' Passing 0.0 for an amount that was NULL turns it into a stored 0.0, so a later load
        ' reads ValorDebitoHasValue as True.
        item.ValorDebito = varValorDebito

        item.ValorCredito = varValorCredito

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        ' Passing 0 here stores 0. A row that referred to another entry keeps that reference only
        ' if the caller passes it back.
        item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC

        item.FK_FolhaCofre = varFK_FolhaCofre

        item.AlteracaoManual = varAlteracaoManual

        item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial

        item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal

        item.FK_GuiaMaterial = varFK_GuiaMaterial

        item.FK_GuiaPessoal = varFK_GuiaPessoal

        item.FK_FolhaVencimentos = varFK_FolhaVencimentos

        item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor

        item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor

        ' The reference columns from here on are written too. A call that passes 0 for them
        ' replaces any stored reference with 0.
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

        item.TipoEncerrAbertura = varTipoEncerrAbertura

        ' CreatedOn is rewritten from the argument on each update. A caller that wants to keep the
        ' creation time must pass the stored value back.
        item.CreatedOn = varCreatedOn

        ' CreatedBy is rewritten in the same way, so the original name survives only if it is
        ' passed back.
        item.CreatedBy = varCreatedBy

        ' ModifiedOn is written from the argument, so passing the old value leaves the stored time
        ' as it was.
        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Without this the record keeps the new state set by the parameterless constructor, and
        ' Save would insert a second row instead of updating the row whose key was assigned above.
        ' The record is never loaded from the database, so the update is built only from the
        ' arguments.
        item.IsNew = False
        ' The same user-name choice as in Insert. The name passed here is the one Save receives
        ' for this update, independent of the varModifiedBy argument.
        If Not System.Web.HttpContext.Current Is Nothing Then
            ' With IsNew cleared above, this Save takes the update path for the assigned key
            ' rather than inserting.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Typed Columns "

    ''' <summary>
    ''' The typed column accessors fetch columns by position, in the order the columns are added
    ''' when the schema is built. Index 0 is PK_LancamentoPOC and index 38 is ModifiedBy, 39 columns
    ''' in all. Inserting or reordering a column there shifts every later index, and these accessors
    ''' would then return a different column without any error.
    ''' </summary>
    Public Shared ReadOnly Property PK_LancamentoPOCColumn() As TableSchema.TableColumn
        Get
            ' Each typed accessor goes through the Schema property. Calling one before any record
            ' exists still builds the schema first.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            ' FK_EncargoColumn reads index 1, which holds FK_Encargo because it is the second
            ' column added.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 2 holds DataLancamento, the first DateTime column added.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoTipoLancamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 3 holds CodigoTipoLancamento only while it stays the fourth column added in
            ' GetTableSchema.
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
            ' ValorDebito is at 7 and ValorCredito at 8, matching the order in which the two
            ' amount columns are added.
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
            ' Index 11 holds AnulacaoDePK_LancamentoPOC, a different column from the key at index
            ' 0 even though the names overlap.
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
            ' Index 13 holds AlteracaoManual, the only Boolean column in the list.
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ReqFundosMaterialColumn() As TableSchema.TableColumn
        Get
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
            ' FK_GuiaMaterial is at 16 and FK_GuiaPessoal at 17. This follows the
            ' Material-then-Pessoal order of the ReqFundos pair at 14 and 15.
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
            ' Index 20 holds FK_OrcamentoDespesaValor, just after FK_OrcamentoReceitaValor at 19.
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadeColumn() As TableSchema.TableColumn
        Get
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
            ' FK_EncargoSASEColumn reads index 25, while FK_EncargoColumn reads index 1, although
            ' the two names differ only by the suffix.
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
            ' Index 28 holds FK_BalancoValorSASE, the last FK_ column before the Fk_ group.
            Return Schema.Columns(28)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_SaldosIniciaisColumn() As TableSchema.TableColumn
        Get
            ' Fk_SaldosIniciais at index 29 is the first of the four Fk_ columns, which run to
            ' index 32.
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
            Return Schema.Columns(32)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEncerrAnaliticaColumn() As TableSchema.TableColumn
        Get
            ' Index 33 holds AnoEncerrAnalitica, the last Int32 column added.
            Return Schema.Columns(33)
        End Get
    End Property

    Public Shared ReadOnly Property TipoEncerrAberturaColumn() As TableSchema.TableColumn
        Get
            ' Position 34 is correct only while TipoEncerrAbertura is added after
            ' AnoEncerrAnalitica and before CreatedOn.
            Return Schema.Columns(34)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indexes 35 to 38 hold the four audit columns, added in the order CreatedOn,
            ' CreatedBy, ModifiedOn, ModifiedBy.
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
            ' Index 37 holds ModifiedOn, the last DateTime column added.
            Return Schema.Columns(37)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' The last position, 38, equals the column count minus one (39 − 1). A column appended
            ' to the schema would take position 39.
            Return Schema.Columns(38)
        End Get
    End Property

#End Region

#Region " Columns Struct "

    ''' <summary>
    ''' Column-name constants used by every property accessor and by the HasValue companions. Each
    ''' string must equal the ColumnName given when the schema is built, including the mixed FK_ and
    ''' Fk_ prefixes. The compiler cannot check this pairing, so a mismatch shows up only when the
    ''' column is read or written.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and Shared fields do
        ''' not count. This field exists only so the structure compiles and carries no data.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' PK_LancamentoPOC names the key column. Loading through the column-name constructor with
        ''' this constant selects by the same column that LoadByKey uses.
        ''' </summary>
        Public Shared PK_LancamentoPOC As String = "PK_LancamentoPOC"
        ''' <summary>
        ''' These are Shared fields rather than Const, so each property reads the current string on
        ''' every call.
        ''' </summary>
        Public Shared FK_Encargo As String = "FK_Encargo"
        Public Shared DataLancamento As String = "DataLancamento"
        Public Shared CodigoTipoLancamento As String = "CodigoTipoLancamento"
        ''' <summary>
        ''' NumeroLancamento is used by the property, its HasValue companion and any caller that
        ''' loads or queries by this column name.
        ''' </summary>
        Public Shared NumeroLancamento As String = "NumeroLancamento"
        Public Shared DescricaoLancamento As String = "DescricaoLancamento"
        Public Shared ContaPOC As String = "ContaPOC"
        Public Shared ValorDebito As String = "ValorDebito"
        Public Shared ValorCredito As String = "ValorCredito"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        ''' <summary>
        ''' AnulacaoDePK_LancamentoPOC keeps the underscore before LancamentoPOC, matching the
        ''' schema's ColumnName.
        ''' </summary>
        Public Shared AnulacaoDePK_LancamentoPOC As String = "AnulacaoDePK_LancamentoPOC"
        Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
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
        ''' <summary>
        ''' Each SASE name differs from its base column only by the suffix. Passing the wrong one
        ''' reads or writes the other column with no error.
        ''' </summary>
        Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
        Public Shared FK_EncargoSASE As String = "FK_EncargoSASE"
        Public Shared FK_ReceitaNaoCobrada As String = "FK_ReceitaNaoCobrada"
        Public Shared FK_FolhaCofreSASE As String = "FK_FolhaCofreSASE"
        Public Shared FK_BalancoValorSASE As String = "FK_BalancoValorSASE"
        ''' <summary>
        ''' The four Fk_ names keep the lowercase k used in the schema. Visual Basic resolves
        ''' Columns.FK_SaldosIniciais to this same field, but the string value is what is passed on.
        ''' </summary>
        Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
        Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
        Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
        Public Shared Fk_AbateBens As String = "Fk_AbateBens"
        Public Shared AnoEncerrAnalitica As String = "AnoEncerrAnalitica"
        Public Shared TipoEncerrAbertura As String = "TipoEncerrAbertura"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        ''' <summary>
        ''' ModifiedBy is the last of the 39 names, matching the 39 columns declared in
        ''' GetTableSchema.
        ''' </summary>
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

#End Region

End Class
End Namespace
