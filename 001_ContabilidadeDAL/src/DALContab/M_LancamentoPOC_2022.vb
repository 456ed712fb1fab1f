' Maps rows of the database table M_LancamentoPOC_2022, in schema dbo, to objects through the
' SubSonic ActiveRecord base class and the provider named SubSonicProviderContabilidade. A single
' shared table definition is built the first time it is needed, either by a constructor or by the
' lazy Schema property. Every constructor builds that definition before applying defaults or
' loading data. The column properties read and write values by the name strings kept in the
' Columns structure, and the typed-column accessors pick columns from the schema by fixed
' position, so the order in which GetTableSchema adds columns is part of the contract. The shared
' Insert and Update methods fill a fresh instance from a full list of arguments and save it under
' the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
<Serializable()> _
Public Class M_LancamentoPOC_2022
    Inherits ActiveRecord(Of M_LancamentoPOC_2022)
#Region " Constructors "

    ''' <summary>
    ''' Builds a blank record meant for insertion. The schema is ensured first so the base class has
    ''' the column list, then InitSetDefaults applies defaults, and MarkNew flags the instance so a
    ''' later Save inserts rather than updates. Insert uses this constructor, so every row it writes
    ''' starts from these defaults before its fields are overwritten by the arguments.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Blank-record constructor that bypasses InitSetDefaults. With False no defaults step runs at
    ''' all, so each column keeps whatever the base class holds before defaults are applied. With
    ''' True, ForceDefaults runs instead of SetDefaults. In both cases the instance is still marked
    ''' new, so Save inserts it.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        ' Defaults are applied only when the flag is True, and then by ForceDefaults rather than
        ' the SetDefaults used by the other constructors. The starting values can therefore differ
        ' between the two ways of making a blank record; exactly how they differ is decided in the
        ' base class.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Single wrapper around SetDefaults shared by three constructors. Changing how new and loaded
    ''' records receive their defaults means changing only this method.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value. Defaults are applied before LoadByKey, so they
    ''' are in place before the loaded values arrive. Unlike the parameterless constructor, this one
    ''' does not call MarkNew. Whether the instance counts as new after the load, including when no
    ''' row matches keyID, is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching one column instead of the key. columnName should be one of the strings in
    ''' Columns, for example Columns.NumeroLancamento with the value 42. Which row is taken when
    ''' several rows match, and what happens when none does, is decided by LoadByParam and not by
    ''' this class.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Shared entry point used by every constructor and by the Schema property. It only delegates
    ''' to GetTableSchema, whose initialization guard makes every call after the first one cheap.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Lazy accessor for the shared table definition. The first read builds it if BaseSchema is
    ''' still Nothing, and later reads return the same object. CreateQuery and all typed-column
    ''' accessors go through here, so they work before any instance has been constructed.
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
    ''' Describes every column of the table, publishes the result as BaseSchema and registers it
    ''' with the provider so it can be queried later. The order of the Columns.Add calls fixes each
    ''' column's index, and the typed-column accessors read Schema.Columns by those indexes.
    ''' Inserting, removing or reordering a column here shifts every later index, and the accessors
    ''' must be updated to match.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        ' IsSchemaInitialized is tested before anything is built, so only the first caller pays
        ' for construction and the provider registration at the end runs once. Later calls from
        ' constructors or from Schema fall straight through.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table
            ' The table is bound to the provider looked up by name in DataService. The same name
            ' is used when the schema is registered at the end of this method, so both strings
            ' must change together if the table moves to another provider.
            schema = New TableSchema.Table("M_LancamentoPOC_2022", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The column collection starts empty and this method adds 39 entries to it, numbered 0
            ' to 38 in the order of the Add calls that follow.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_LancamentoPOC As New TableSchema.TableColumn(schema)
            ' Index 0 holds the identity key. AutoIncrement True means the database supplies its
            ' value on insert, which is why Insert never assigns PK_LancamentoPOC while Update
            ' must assign it to pick the row. It is the only column marked IsPrimaryKey and the
            ' only one that is not nullable.
            colvarPK_LancamentoPOC.ColumnName = "PK_LancamentoPOC"
            colvarPK_LancamentoPOC.DataType = DbType.Int32
            colvarPK_LancamentoPOC.MaxLength = 0
            colvarPK_LancamentoPOC.AutoIncrement = True
            colvarPK_LancamentoPOC.IsNullable = False
            colvarPK_LancamentoPOC.IsPrimaryKey = True
            colvarPK_LancamentoPOC.IsForeignKey = False
            colvarPK_LancamentoPOC.IsReadOnly = False
            schema.Columns.Add(colvarPK_LancamentoPOC)

            Dim colvarFK_Encargo As New TableSchema.TableColumn(schema)
            ' Index 1 is the first of many nullable Int32 columns. All of them have IsForeignKey
            ' set to False, so the definition records them as plain integers, and nothing here
            ' ties their values to other tables. MaxLength is 0 for every column that is not text.
            colvarFK_Encargo.ColumnName = "FK_Encargo"
            colvarFK_Encargo.DataType = DbType.Int32
            colvarFK_Encargo.MaxLength = 0
            colvarFK_Encargo.AutoIncrement = False
            colvarFK_Encargo.IsNullable = True
            colvarFK_Encargo.IsPrimaryKey = False
            colvarFK_Encargo.IsForeignKey = False
            colvarFK_Encargo.IsReadOnly = False
            schema.Columns.Add(colvarFK_Encargo)

            Dim colvarDataLancamento As New TableSchema.TableColumn(schema)
            ' Index 2 is a nullable DateTime. Its property maps NULL to 1 January 1900, so that
            ' date is what callers see when no date is stored, unless they check
            ' DataLancamentoHasValue.
            colvarDataLancamento.ColumnName = "DataLancamento"
            colvarDataLancamento.DataType = DbType.DateTime
            colvarDataLancamento.MaxLength = 0
            colvarDataLancamento.AutoIncrement = False
            colvarDataLancamento.IsNullable = True
            colvarDataLancamento.IsPrimaryKey = False
            colvarDataLancamento.IsForeignKey = False
            colvarDataLancamento.IsReadOnly = False
            schema.Columns.Add(colvarDataLancamento)

            Dim colvarCodigoTipoLancamento As New TableSchema.TableColumn(schema)
            colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
            ' Index 3 is a non-Unicode AnsiString limited to 50 characters. The property setter
            ' passes strings through without trimming or checking them, so keeping within the
            ' limit is up to the caller.
            colvarCodigoTipoLancamento.DataType = DbType.AnsiString
            colvarCodigoTipoLancamento.MaxLength = 50
            colvarCodigoTipoLancamento.AutoIncrement = False
            colvarCodigoTipoLancamento.IsNullable = True
            colvarCodigoTipoLancamento.IsPrimaryKey = False
            colvarCodigoTipoLancamento.IsForeignKey = False
            colvarCodigoTipoLancamento.IsReadOnly = False
            schema.Columns.Add(colvarCodigoTipoLancamento)

            Dim colvarNumeroLancamento As New TableSchema.TableColumn(schema)
            ' Index 4 is a nullable Int32. Its getter returns 0 for NULL, so a stored 0 and a
            ' missing number read the same unless NumeroLancamentoHasValue is consulted.
            colvarNumeroLancamento.ColumnName = "NumeroLancamento"
            colvarNumeroLancamento.DataType = DbType.Int32
            colvarNumeroLancamento.MaxLength = 0
            colvarNumeroLancamento.AutoIncrement = False
            colvarNumeroLancamento.IsNullable = True
            colvarNumeroLancamento.IsPrimaryKey = False
            colvarNumeroLancamento.IsForeignKey = False
            colvarNumeroLancamento.IsReadOnly = False
            schema.Columns.Add(colvarNumeroLancamento)

            Dim colvarDescricaoLancamento As New TableSchema.TableColumn(schema)
            ' Index 5 is the widest text column at 255 characters. The other AnsiString columns
            ' allow 50, 100 or 250.
            colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
            colvarDescricaoLancamento.DataType = DbType.AnsiString
            colvarDescricaoLancamento.MaxLength = 255
            colvarDescricaoLancamento.AutoIncrement = False
            colvarDescricaoLancamento.IsNullable = True
            colvarDescricaoLancamento.IsPrimaryKey = False
            colvarDescricaoLancamento.IsForeignKey = False
            colvarDescricaoLancamento.IsReadOnly = False
            schema.Columns.Add(colvarDescricaoLancamento)

            Dim colvarContaPOC As New TableSchema.TableColumn(schema)
            ' Index 6 stores text of up to 100 characters, not a number. Any ordering or
            ' comparison on ContaPOC is therefore textual, so "10" sorts before "9".
            colvarContaPOC.ColumnName = "ContaPOC"
            colvarContaPOC.DataType = DbType.AnsiString
            colvarContaPOC.MaxLength = 100
            colvarContaPOC.AutoIncrement = False
            colvarContaPOC.IsNullable = True
            colvarContaPOC.IsPrimaryKey = False
            colvarContaPOC.IsForeignKey = False
            colvarContaPOC.IsReadOnly = False
            schema.Columns.Add(colvarContaPOC)

            Dim colvarValorDebito As New TableSchema.TableColumn(schema)
            ' Indexes 7 and 8 are the only Double columns. Amounts are binary floating point, so
            ' 0.1 + 0.2 evaluates to 0.30000000000000004. Totals of debit or credit values should
            ' be rounded before they are compared for equality.
            colvarValorDebito.ColumnName = "ValorDebito"
            colvarValorDebito.DataType = DbType.Double
            colvarValorDebito.MaxLength = 0
            colvarValorDebito.AutoIncrement = False
            colvarValorDebito.IsNullable = True
            colvarValorDebito.IsPrimaryKey = False
            colvarValorDebito.IsForeignKey = False
            colvarValorDebito.IsReadOnly = False
            schema.Columns.Add(colvarValorDebito)

            Dim colvarValorCredito As New TableSchema.TableColumn(schema)
            ' The credit column matches the debit column in type, nullability and getter
            ' behaviour. A row carries both amounts, and a NULL in either one reads as 0 through
            ' its property.
            colvarValorCredito.ColumnName = "ValorCredito"
            colvarValorCredito.DataType = DbType.Double
            colvarValorCredito.MaxLength = 0
            colvarValorCredito.AutoIncrement = False
            colvarValorCredito.IsNullable = True
            colvarValorCredito.IsPrimaryKey = False
            colvarValorCredito.IsForeignKey = False
            colvarValorCredito.IsReadOnly = False
            schema.Columns.Add(colvarValorCredito)

            Dim colvarFK_Escola As New TableSchema.TableColumn(schema)
            ' Index 9. Like every nullable Int32 here, its property reads through Nullable(Of
            ' Int32), so NULL is detected before the fallback to 0 is applied.
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schema.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarAnoEconomico)

            Dim colvarAnulacaoDePK_LancamentoPOC As New TableSchema.TableColumn(schema)
            ' Index 11 is a plain nullable Int32 with IsForeignKey False, even though its name
            ' contains PK_LancamentoPOC. Nothing in this definition links its values to the key
            ' column at index 0.
            colvarAnulacaoDePK_LancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
            colvarAnulacaoDePK_LancamentoPOC.DataType = DbType.Int32
            colvarAnulacaoDePK_LancamentoPOC.MaxLength = 0
            colvarAnulacaoDePK_LancamentoPOC.AutoIncrement = False
            colvarAnulacaoDePK_LancamentoPOC.IsNullable = True
            colvarAnulacaoDePK_LancamentoPOC.IsPrimaryKey = False
            colvarAnulacaoDePK_LancamentoPOC.IsForeignKey = False
            colvarAnulacaoDePK_LancamentoPOC.IsReadOnly = False
            schema.Columns.Add(colvarAnulacaoDePK_LancamentoPOC)

            Dim colvarFK_FolhaCofre As New TableSchema.TableColumn(schema)
            colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFK_FolhaCofre.DataType = DbType.Int32
            colvarFK_FolhaCofre.MaxLength = 0
            colvarFK_FolhaCofre.AutoIncrement = False
            colvarFK_FolhaCofre.IsNullable = True
            colvarFK_FolhaCofre.IsPrimaryKey = False
            colvarFK_FolhaCofre.IsForeignKey = False
            colvarFK_FolhaCofre.IsReadOnly = False
            schema.Columns.Add(colvarFK_FolhaCofre)

            Dim colvarAlteracaoManual As New TableSchema.TableColumn(schema)
            ' Index 13 is the only Boolean column. Its getter maps NULL to False, so a stored
            ' False and a missing value look the same unless AlteracaoManualHasValue is checked.
            colvarAlteracaoManual.ColumnName = "AlteracaoManual"
            colvarAlteracaoManual.DataType = DbType.Boolean
            colvarAlteracaoManual.MaxLength = 0
            colvarAlteracaoManual.AutoIncrement = False
            colvarAlteracaoManual.IsNullable = True
            colvarAlteracaoManual.IsPrimaryKey = False
            colvarAlteracaoManual.IsForeignKey = False
            colvarAlteracaoManual.IsReadOnly = False
            schema.Columns.Add(colvarAlteracaoManual)

            Dim colvarFK_ReqFundosMaterial As New TableSchema.TableColumn(schema)
            ' Indexes 14 through 32 are all nullable Int32 columns with identical settings, and
            ' only ColumnName differs between them. Each name must match its string in the Columns
            ' structure exactly, because the properties look values up by that string.
            colvarFK_ReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
            colvarFK_ReqFundosMaterial.DataType = DbType.Int32
            colvarFK_ReqFundosMaterial.MaxLength = 0
            colvarFK_ReqFundosMaterial.AutoIncrement = False
            colvarFK_ReqFundosMaterial.IsNullable = True
            colvarFK_ReqFundosMaterial.IsPrimaryKey = False
            colvarFK_ReqFundosMaterial.IsForeignKey = False
            colvarFK_ReqFundosMaterial.IsReadOnly = False
            schema.Columns.Add(colvarFK_ReqFundosMaterial)

            Dim colvarFK_ReqFundosPessoal As New TableSchema.TableColumn(schema)
            colvarFK_ReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
            colvarFK_ReqFundosPessoal.DataType = DbType.Int32
            colvarFK_ReqFundosPessoal.MaxLength = 0
            colvarFK_ReqFundosPessoal.AutoIncrement = False
            colvarFK_ReqFundosPessoal.IsNullable = True
            colvarFK_ReqFundosPessoal.IsPrimaryKey = False
            colvarFK_ReqFundosPessoal.IsForeignKey = False
            colvarFK_ReqFundosPessoal.IsReadOnly = False
            schema.Columns.Add(colvarFK_ReqFundosPessoal)

            Dim colvarFK_GuiaMaterial As New TableSchema.TableColumn(schema)
            colvarFK_GuiaMaterial.ColumnName = "FK_GuiaMaterial"
            colvarFK_GuiaMaterial.DataType = DbType.Int32
            colvarFK_GuiaMaterial.MaxLength = 0
            colvarFK_GuiaMaterial.AutoIncrement = False
            colvarFK_GuiaMaterial.IsNullable = True
            colvarFK_GuiaMaterial.IsPrimaryKey = False
            colvarFK_GuiaMaterial.IsForeignKey = False
            colvarFK_GuiaMaterial.IsReadOnly = False
            schema.Columns.Add(colvarFK_GuiaMaterial)

            Dim colvarFK_GuiaPessoal As New TableSchema.TableColumn(schema)
            colvarFK_GuiaPessoal.ColumnName = "FK_GuiaPessoal"
            colvarFK_GuiaPessoal.DataType = DbType.Int32
            colvarFK_GuiaPessoal.MaxLength = 0
            colvarFK_GuiaPessoal.AutoIncrement = False
            colvarFK_GuiaPessoal.IsNullable = True
            colvarFK_GuiaPessoal.IsPrimaryKey = False
            colvarFK_GuiaPessoal.IsForeignKey = False
            colvarFK_GuiaPessoal.IsReadOnly = False
            schema.Columns.Add(colvarFK_GuiaPessoal)

            Dim colvarFK_FolhaVencimentos As New TableSchema.TableColumn(schema)
            colvarFK_FolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
            colvarFK_FolhaVencimentos.DataType = DbType.Int32
            colvarFK_FolhaVencimentos.MaxLength = 0
            colvarFK_FolhaVencimentos.AutoIncrement = False
            colvarFK_FolhaVencimentos.IsNullable = True
            colvarFK_FolhaVencimentos.IsPrimaryKey = False
            colvarFK_FolhaVencimentos.IsForeignKey = False
            colvarFK_FolhaVencimentos.IsReadOnly = False
            schema.Columns.Add(colvarFK_FolhaVencimentos)

            Dim colvarFK_OrcamentoReceitaValor As New TableSchema.TableColumn(schema)
            colvarFK_OrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
            colvarFK_OrcamentoReceitaValor.DataType = DbType.Int32
            colvarFK_OrcamentoReceitaValor.MaxLength = 0
            colvarFK_OrcamentoReceitaValor.AutoIncrement = False
            colvarFK_OrcamentoReceitaValor.IsNullable = True
            colvarFK_OrcamentoReceitaValor.IsPrimaryKey = False
            colvarFK_OrcamentoReceitaValor.IsForeignKey = False
            colvarFK_OrcamentoReceitaValor.IsReadOnly = False
            schema.Columns.Add(colvarFK_OrcamentoReceitaValor)

            Dim colvarFK_OrcamentoDespesaValor As New TableSchema.TableColumn(schema)
            colvarFK_OrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
            colvarFK_OrcamentoDespesaValor.DataType = DbType.Int32
            colvarFK_OrcamentoDespesaValor.MaxLength = 0
            colvarFK_OrcamentoDespesaValor.AutoIncrement = False
            colvarFK_OrcamentoDespesaValor.IsNullable = True
            colvarFK_OrcamentoDespesaValor.IsPrimaryKey = False
            colvarFK_OrcamentoDespesaValor.IsForeignKey = False
            colvarFK_OrcamentoDespesaValor.IsReadOnly = False
            schema.Columns.Add(colvarFK_OrcamentoDespesaValor)

            Dim colvarFK_RelacaoNecessidade As New TableSchema.TableColumn(schema)
            colvarFK_RelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
            colvarFK_RelacaoNecessidade.DataType = DbType.Int32
            colvarFK_RelacaoNecessidade.MaxLength = 0
            colvarFK_RelacaoNecessidade.AutoIncrement = False
            colvarFK_RelacaoNecessidade.IsNullable = True
            colvarFK_RelacaoNecessidade.IsPrimaryKey = False
            colvarFK_RelacaoNecessidade.IsForeignKey = False
            colvarFK_RelacaoNecessidade.IsReadOnly = False
            schema.Columns.Add(colvarFK_RelacaoNecessidade)

            Dim colvarFK_POCEAmortizacoes As New TableSchema.TableColumn(schema)
            colvarFK_POCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFK_POCEAmortizacoes.DataType = DbType.Int32
            colvarFK_POCEAmortizacoes.MaxLength = 0
            colvarFK_POCEAmortizacoes.AutoIncrement = False
            colvarFK_POCEAmortizacoes.IsNullable = True
            colvarFK_POCEAmortizacoes.IsPrimaryKey = False
            colvarFK_POCEAmortizacoes.IsForeignKey = False
            colvarFK_POCEAmortizacoes.IsReadOnly = False
            schema.Columns.Add(colvarFK_POCEAmortizacoes)

            Dim colvarFK_POCECargaHorVenc As New TableSchema.TableColumn(schema)
            colvarFK_POCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
            colvarFK_POCECargaHorVenc.DataType = DbType.Int32
            colvarFK_POCECargaHorVenc.MaxLength = 0
            colvarFK_POCECargaHorVenc.AutoIncrement = False
            colvarFK_POCECargaHorVenc.IsNullable = True
            colvarFK_POCECargaHorVenc.IsPrimaryKey = False
            colvarFK_POCECargaHorVenc.IsForeignKey = False
            colvarFK_POCECargaHorVenc.IsReadOnly = False
            schema.Columns.Add(colvarFK_POCECargaHorVenc)

            Dim colvarFK_RelacaoNecessidadeSASE As New TableSchema.TableColumn(schema)
            colvarFK_RelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
            colvarFK_RelacaoNecessidadeSASE.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadeSASE.MaxLength = 0
            colvarFK_RelacaoNecessidadeSASE.AutoIncrement = False
            colvarFK_RelacaoNecessidadeSASE.IsNullable = True
            colvarFK_RelacaoNecessidadeSASE.IsPrimaryKey = False
            colvarFK_RelacaoNecessidadeSASE.IsForeignKey = False
            colvarFK_RelacaoNecessidadeSASE.IsReadOnly = False
            schema.Columns.Add(colvarFK_RelacaoNecessidadeSASE)

            Dim colvarFK_EncargoSASE As New TableSchema.TableColumn(schema)
            colvarFK_EncargoSASE.ColumnName = "FK_EncargoSASE"
            colvarFK_EncargoSASE.DataType = DbType.Int32
            colvarFK_EncargoSASE.MaxLength = 0
            colvarFK_EncargoSASE.AutoIncrement = False
            colvarFK_EncargoSASE.IsNullable = True
            colvarFK_EncargoSASE.IsPrimaryKey = False
            colvarFK_EncargoSASE.IsForeignKey = False
            colvarFK_EncargoSASE.IsReadOnly = False
            schema.Columns.Add(colvarFK_EncargoSASE)

            Dim colvarFK_ReceitaNaoCobrada As New TableSchema.TableColumn(schema)
            colvarFK_ReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
            colvarFK_ReceitaNaoCobrada.DataType = DbType.Int32
            colvarFK_ReceitaNaoCobrada.MaxLength = 0
            colvarFK_ReceitaNaoCobrada.AutoIncrement = False
            colvarFK_ReceitaNaoCobrada.IsNullable = True
            colvarFK_ReceitaNaoCobrada.IsPrimaryKey = False
            colvarFK_ReceitaNaoCobrada.IsForeignKey = False
            colvarFK_ReceitaNaoCobrada.IsReadOnly = False
            schema.Columns.Add(colvarFK_ReceitaNaoCobrada)

            Dim colvarFK_FolhaCofreSASE As New TableSchema.TableColumn(schema)
            colvarFK_FolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
            colvarFK_FolhaCofreSASE.DataType = DbType.Int32
            colvarFK_FolhaCofreSASE.MaxLength = 0
            colvarFK_FolhaCofreSASE.AutoIncrement = False
            colvarFK_FolhaCofreSASE.IsNullable = True
            colvarFK_FolhaCofreSASE.IsPrimaryKey = False
            colvarFK_FolhaCofreSASE.IsForeignKey = False
            colvarFK_FolhaCofreSASE.IsReadOnly = False
            schema.Columns.Add(colvarFK_FolhaCofreSASE)

            Dim colvarFK_BalancoValorSASE As New TableSchema.TableColumn(schema)
            colvarFK_BalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
            colvarFK_BalancoValorSASE.DataType = DbType.Int32
            colvarFK_BalancoValorSASE.MaxLength = 0
            colvarFK_BalancoValorSASE.AutoIncrement = False
            colvarFK_BalancoValorSASE.IsNullable = True
            colvarFK_BalancoValorSASE.IsPrimaryKey = False
            colvarFK_BalancoValorSASE.IsForeignKey = False
            colvarFK_BalancoValorSASE.IsReadOnly = False
            schema.Columns.Add(colvarFK_BalancoValorSASE)

            Dim colvarFk_SaldosIniciais As New TableSchema.TableColumn(schema)
            ' Index 29. From this column through Fk_AbateBens the names are spelled with the "Fk_"
            ' prefix instead of "FK_". The Columns entries, properties and XML attribute names
            ' copy that casing, so a search for these columns must not assume one spelling.
            colvarFk_SaldosIniciais.ColumnName = "Fk_SaldosIniciais"
            colvarFk_SaldosIniciais.DataType = DbType.Int32
            colvarFk_SaldosIniciais.MaxLength = 0
            colvarFk_SaldosIniciais.AutoIncrement = False
            colvarFk_SaldosIniciais.IsNullable = True
            colvarFk_SaldosIniciais.IsPrimaryKey = False
            colvarFk_SaldosIniciais.IsForeignKey = False
            colvarFk_SaldosIniciais.IsReadOnly = False
            schema.Columns.Add(colvarFk_SaldosIniciais)

            Dim colvarFk_BalancoExistencias As New TableSchema.TableColumn(schema)
            colvarFk_BalancoExistencias.ColumnName = "Fk_BalancoExistencias"
            colvarFk_BalancoExistencias.DataType = DbType.Int32
            colvarFk_BalancoExistencias.MaxLength = 0
            colvarFk_BalancoExistencias.AutoIncrement = False
            colvarFk_BalancoExistencias.IsNullable = True
            colvarFk_BalancoExistencias.IsPrimaryKey = False
            colvarFk_BalancoExistencias.IsForeignKey = False
            colvarFk_BalancoExistencias.IsReadOnly = False
            schema.Columns.Add(colvarFk_BalancoExistencias)

            Dim colvarFk_AquisicaoBens As New TableSchema.TableColumn(schema)
            colvarFk_AquisicaoBens.ColumnName = "Fk_AquisicaoBens"
            colvarFk_AquisicaoBens.DataType = DbType.Int32
            colvarFk_AquisicaoBens.MaxLength = 0
            colvarFk_AquisicaoBens.AutoIncrement = False
            colvarFk_AquisicaoBens.IsNullable = True
            colvarFk_AquisicaoBens.IsPrimaryKey = False
            colvarFk_AquisicaoBens.IsForeignKey = False
            colvarFk_AquisicaoBens.IsReadOnly = False
            schema.Columns.Add(colvarFk_AquisicaoBens)

            Dim colvarFk_AbateBens As New TableSchema.TableColumn(schema)
            colvarFk_AbateBens.ColumnName = "Fk_AbateBens"
            colvarFk_AbateBens.DataType = DbType.Int32
            colvarFk_AbateBens.MaxLength = 0
            colvarFk_AbateBens.AutoIncrement = False
            colvarFk_AbateBens.IsNullable = True
            colvarFk_AbateBens.IsPrimaryKey = False
            colvarFk_AbateBens.IsForeignKey = False
            colvarFk_AbateBens.IsReadOnly = False
            schema.Columns.Add(colvarFk_AbateBens)

            Dim colvarAnoEncerrAnalitica As New TableSchema.TableColumn(schema)
            ' Index 33 is another nullable Int32. It is kept separately from AnoEconomico at index
            ' 10, and nothing in this class keeps the two consistent.
            colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
            colvarAnoEncerrAnalitica.DataType = DbType.Int32
            colvarAnoEncerrAnalitica.MaxLength = 0
            colvarAnoEncerrAnalitica.AutoIncrement = False
            colvarAnoEncerrAnalitica.IsNullable = True
            colvarAnoEncerrAnalitica.IsPrimaryKey = False
            colvarAnoEncerrAnalitica.IsForeignKey = False
            colvarAnoEncerrAnalitica.IsReadOnly = False
            schema.Columns.Add(colvarAnoEncerrAnalitica)

            Dim colvarTipoEncerrAbertura As New TableSchema.TableColumn(schema)
            ' Index 34 is text limited to 50 characters, the same limit as CodigoTipoLancamento.
            colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
            colvarTipoEncerrAbertura.DataType = DbType.AnsiString
            colvarTipoEncerrAbertura.MaxLength = 50
            colvarTipoEncerrAbertura.AutoIncrement = False
            colvarTipoEncerrAbertura.IsNullable = True
            colvarTipoEncerrAbertura.IsPrimaryKey = False
            colvarTipoEncerrAbertura.IsForeignKey = False
            colvarTipoEncerrAbertura.IsReadOnly = False
            schema.Columns.Add(colvarTipoEncerrAbertura)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            ' Indexes 35 to 38 hold the creation and modification date and name columns. They are
            ' ordinary nullable columns in this definition, and Insert and Update write them from
            ' their arguments like any other field.
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' The finished definition is published before it is registered. From this assignment
            ' on, the Schema property returns the full column list instead of rebuilding it.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOC_2022", schema)
        End If
    End Sub

#End Region

#Region " Query Accessor "

    ''' <summary>
    ''' Starts a SubSonic Query over this table. Reading Schema builds the definition first if
    ''' needed, so a query can be created without any instance. Callers usually filter on the names
    ''' in Columns.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props "

    ''' <summary>
    ''' The key is read as a plain Int32 with no Nullable wrapper, which matches the only
    ''' non-nullable column. Assigning it matters in Update, where it selects the row that Save
    ''' overwrites.
    ''' </summary>
    <XmlAttribute("PK_LancamentoPOC")> _
    Public Property PK_LancamentoPOC() As Int32
        Get
            Return GetColumnValue(Of Int32)(Columns.PK_LancamentoPOC)
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.PK_LancamentoPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' Every column property carries an XmlAttribute named after its column, while the HasValue
    ''' companions carry XmlIgnore. XML serialization therefore writes the getter results, so a NULL
    ''' column comes out as 0, False or 1 January 1900 and reads back as that real value.
    ''' </summary>
    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Int32
        Get
            ' The value is fetched as Nullable(Of Int32) so that NULL can be seen and replaced. A
            ' row with FK_Encargo NULL and a row with FK_Encargo 0 both return 0 from this getter.
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_Encargo)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property

    ''' <summary>
    ''' The HasValue companion is the only way to tell NULL from a stored 0. For the setter: False
    ''' writes NULL; True on a NULL column writes 0; True on a column already holding, say, 17
    ''' leaves 17 in place.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_Encargo) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_Encargo)

            ' Clearing is tested first, so setting False writes NULL even when a value is present.
            ' The True branch writes a placeholder only when nothing is stored, so it never
            ' overwrites an existing value.
            If (value = False) Then
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The date getter maps NULL to 1 January 1900. Assigning exactly that date stores a real
    ''' value, after which DataLancamentoHasValue is True even though the getter shows the same date
    ''' it shows for NULL.
    ''' </summary>
    <XmlAttribute("DataLancamento")> _
    Public Property DataLancamento() As Date
        Get
            ' Assigning Nothing to a DateTime gives 1 January 0001, but both branches below
            ' overwrite varDefault before the Return, so that starting value is never returned.
            Dim varDefault As DateTime = Nothing
            Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataLancamento)
            If (val Is Nothing) Then
                varDefault = New DateTime(1900, 1, 1)
            Else
                varDefault = val.Value
            End If
            Return varDefault
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DataLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' When set to True on a NULL column, this writes 1 January 1900 rather than the current date.
    ''' Turning HasValue on therefore stores the same date the getter was already showing for NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataLancamentoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataLancamento) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataLancamento)

            If (value = False) Then
                SetColumnValue(Columns.DataLancamento, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.DataLancamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text columns have no HasValue companion and no fallback. Whatever GetColumnValue returns for
    ''' NULL is passed to the caller unchanged, so callers must handle a missing string themselves.
    ''' </summary>
    <XmlAttribute("CodigoTipoLancamento")> _
    Public Property CodigoTipoLancamento() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoTipoLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same NULL-to-0 read as FK_Encargo. Code that takes the highest NumeroLancamento
    ''' across records sees a NULL row as 0.
    ''' </summary>
    <XmlAttribute("NumeroLancamento")> _
    Public Property NumeroLancamento() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.NumeroLancamento)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.NumeroLancamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroLancamentoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.NumeroLancamento) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.NumeroLancamento)

            If (value = False) Then
                SetColumnValue(Columns.NumeroLancamento, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.NumeroLancamento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter passes the string unchanged. The 255-character limit declared in the schema is
    ''' not checked here.
    ''' </summary>
    <XmlAttribute("DescricaoLancamento")> _
    Public Property DescricaoLancamento() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoLancamento, value)
        End Set
    End Property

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
    ''' A NULL debit reads as 0, so a total built from this property counts missing amounts as zero.
    ''' For example, the values 10.5, NULL and 4.5 add up to 15.
    ''' </summary>
    <XmlAttribute("ValorDebito")> _
    Public Property ValorDebito() As Double
        Get
            Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorDebito)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorDebito, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a NULL debit stores 0.0, so the next Save writes a zero amount where NULL
    ''' stood.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorDebito) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorDebito)

            If (value = False) Then
                SetColumnValue(Columns.ValorDebito, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.ValorDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A balance computed as ValorDebito minus ValorCredito through these properties treats NULL as
    ''' 0 on both sides. A row with debit NULL and credit 25 yields -25.
    ''' </summary>
    <XmlAttribute("ValorCredito")> _
    Public Property ValorCredito() As Double
        Get
            Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorCredito)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorCredito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorCredito) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorCredito)

            If (value = False) Then
                SetColumnValue(Columns.ValorCredito, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.ValorCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code that matches records on FK_Escola in memory sees NULL rows as 0. FK_EscolaHasValue is
    ''' needed to leave those rows out.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_Escola)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_Escola) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_Escola)

            If (value = False) Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because NULL reads as 0, an in-memory filter on AnoEconomico = 0 matches rows with NULL as
    ''' well as rows that store 0.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnoEconomico)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnoEconomico) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnoEconomico)

            If (value = False) Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A test such as AnulacaoDePK_LancamentoPOC &lt;&gt; 0 treats NULL and 0 alike. Only
    ''' AnulacaoDePK_LancamentoPOCHasValue separates the two.
    ''' </summary>
    <XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
    Public Property AnulacaoDePK_LancamentoPOC() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnulacaoDePK_LancamentoPOC)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnulacaoDePK_LancamentoPOCHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnulacaoDePK_LancamentoPOC) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnulacaoDePK_LancamentoPOC)

            If (value = False) Then
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaCofre)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaCofre) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaCofre)

            If (value = False) Then
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_FolhaCofre, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as False, so a check on AlteracaoManual alone cannot tell an unset flag from one
    ''' explicitly stored as False.
    ''' </summary>
    <XmlAttribute("AlteracaoManual")> _
    Public Property AlteracaoManual() As Boolean
        Get
            Dim val As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AlteracaoManual)
            If (val Is Nothing) Then
                Return False
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.AlteracaoManual, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a NULL flag writes False. The getter result stays the same, but the stored
    ''' value changes from NULL to False at the next Save.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AlteracaoManualHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AlteracaoManual) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AlteracaoManual)

            If (value = False) Then
                SetColumnValue(Columns.AlteracaoManual, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.AlteracaoManual, False)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ReqFundosMaterial")> _
    Public Property FK_ReqFundosMaterial() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReqFundosMaterial)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_ReqFundosMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReqFundosMaterialHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReqFundosMaterial) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReqFundosMaterial)

            If (value = False) Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ReqFundosPessoal")> _
    Public Property FK_ReqFundosPessoal() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReqFundosPessoal)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_ReqFundosPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReqFundosPessoalHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReqFundosPessoal) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReqFundosPessoal)

            If (value = False) Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_GuiaMaterial")> _
    Public Property FK_GuiaMaterial() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_GuiaMaterial)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_GuiaMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaMaterialHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_GuiaMaterial) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_GuiaMaterial)

            If (value = False) Then
                SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_GuiaMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_GuiaPessoal")> _
    Public Property FK_GuiaPessoal() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_GuiaPessoal)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_GuiaPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaPessoalHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_GuiaPessoal) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_GuiaPessoal)

            If (value = False) Then
                SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_GuiaPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FolhaVencimentos")> _
    Public Property FK_FolhaVencimentos() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaVencimentos)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_FolhaVencimentos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaVencimentosHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaVencimentos) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaVencimentos)

            If (value = False) Then
                SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_FolhaVencimentos, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The receita and despesa reference columns are independent. A row can hold a value in both,
    ''' and nothing in this class makes them exclusive.
    ''' </summary>
    <XmlAttribute("FK_OrcamentoReceitaValor")> _
    Public Property FK_OrcamentoReceitaValor() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_OrcamentoReceitaValor)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_OrcamentoReceitaValorHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_OrcamentoReceitaValor) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_OrcamentoReceitaValor)

            If (value = False) Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_OrcamentoDespesaValor")> _
    Public Property FK_OrcamentoDespesaValor() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_OrcamentoDespesaValor)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_OrcamentoDespesaValorHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_OrcamentoDespesaValor) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_OrcamentoDespesaValor)

            If (value = False) Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidade")> _
    Public Property FK_RelacaoNecessidade() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_RelacaoNecessidade)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_RelacaoNecessidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_RelacaoNecessidade) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_RelacaoNecessidade)

            If (value = False) Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property FK_POCEAmortizacoes() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_POCEAmortizacoes)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_POCEAmortizacoesHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_POCEAmortizacoes) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_POCEAmortizacoes)

            If (value = False) Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_POCECargaHorVenc")> _
    Public Property FK_POCECargaHorVenc() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_POCECargaHorVenc)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_POCECargaHorVenc, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_POCECargaHorVencHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_POCECargaHorVenc) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_POCECargaHorVenc)

            If (value = False) Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This column is separate from FK_RelacaoNecessidade at index 21. Each has its own HasValue
    ''' flag, and setting one does not touch the other.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
    Public Property FK_RelacaoNecessidadeSASE() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_RelacaoNecessidadeSASE)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_RelacaoNecessidadeSASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_RelacaoNecessidadeSASE)

            If (value = False) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_EncargoSASE")> _
    Public Property FK_EncargoSASE() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_EncargoSASE)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_EncargoSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EncargoSASEHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_EncargoSASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_EncargoSASE)

            If (value = False) Then
                SetColumnValue(Columns.FK_EncargoSASE, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_EncargoSASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ReceitaNaoCobrada")> _
    Public Property FK_ReceitaNaoCobrada() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReceitaNaoCobrada)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReceitaNaoCobradaHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReceitaNaoCobrada) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ReceitaNaoCobrada)

            If (value = False) Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FolhaCofreSASE")> _
    Public Property FK_FolhaCofreSASE() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaCofreSASE)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_FolhaCofreSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaCofreSASEHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaCofreSASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_FolhaCofreSASE)

            If (value = False) Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_BalancoValorSASE")> _
    Public Property FK_BalancoValorSASE() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_BalancoValorSASE)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_BalancoValorSASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_BalancoValorSASEHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_BalancoValorSASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_BalancoValorSASE)

            If (value = False) Then
                SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.FK_BalancoValorSASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property name, the Columns entry and the XML attribute all keep the "Fk_" casing of the
    ''' database column, so XML produced for this record uses that spelling too.
    ''' </summary>
    <XmlAttribute("Fk_SaldosIniciais")> _
    Public Property Fk_SaldosIniciais() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_SaldosIniciais)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.Fk_SaldosIniciais, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_SaldosIniciaisHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_SaldosIniciais) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_SaldosIniciais)

            If (value = False) Then
                SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.Fk_SaldosIniciais, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_BalancoExistencias")> _
    Public Property Fk_BalancoExistencias() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_BalancoExistencias)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.Fk_BalancoExistencias, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_BalancoExistenciasHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_BalancoExistencias) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_BalancoExistencias)

            If (value = False) Then
                SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.Fk_BalancoExistencias, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_AquisicaoBens")> _
    Public Property Fk_AquisicaoBens() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_AquisicaoBens)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.Fk_AquisicaoBens, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_AquisicaoBensHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_AquisicaoBens) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_AquisicaoBens)

            If (value = False) Then
                SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.Fk_AquisicaoBens, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_AbateBens")> _
    Public Property Fk_AbateBens() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_AbateBens)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.Fk_AbateBens, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_AbateBensHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_AbateBens) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.Fk_AbateBens)

            If (value = False) Then
                SetColumnValue(Columns.Fk_AbateBens, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.Fk_AbateBens, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0, as it does for AnoEconomico. The two integer columns are stored separately
    ''' and are read and written independently.
    ''' </summary>
    <XmlAttribute("AnoEncerrAnalitica")> _
    Public Property AnoEncerrAnalitica() As Int32
        Get
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnoEncerrAnalitica)
            If (val Is Nothing) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.AnoEncerrAnalitica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEncerrAnaliticaHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnoEncerrAnalitica) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.AnoEncerrAnalitica)

            If (value = False) Then
                SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.AnoEncerrAnalitica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is limited to 50 characters in the schema, but the setter does not enforce that
    ''' limit.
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

    ''' <summary>
    ''' CreatedOn shares the 1900 fallback. A caller that copies CreatedOn from a record whose
    ''' column is NULL and passes it to Insert stores 1 January 1900 as a real date.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim varDefault As DateTime = Nothing
            Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If (val Is Nothing) Then
                varDefault = New DateTime(1900, 1, 1)
            Else
                varDefault = val.Value
            End If
            Return varDefault
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)

            If (value = False) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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

    ''' <summary>
    ''' Same fallback and HasValue rules as CreatedOn. Because Update writes every column from its
    ''' arguments, this value changes only to what the caller passes.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            Dim varDefault As DateTime = Nothing
            Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If (val Is Nothing) Then
                varDefault = New DateTime(1900, 1, 1)
            Else
                varDefault = val.Value
            End If
            Return varDefault
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)

            If (value = False) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True And val Is Nothing) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

#Region " Inserts & Updates "

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Encargo As Int32, ByVal varDataLancamento As Date, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Int32, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Int32, ByVal varAnoEconomico As Int32, ByVal varAnulacaoDePK_LancamentoPOC As Int32, ByVal varFK_FolhaCofre As Int32, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Int32, ByVal varFK_ReqFundosPessoal As Int32, ByVal varFK_GuiaMaterial As Int32, ByVal varFK_GuiaPessoal As Int32, ByVal varFK_FolhaVencimentos As Int32, ByVal varFK_OrcamentoReceitaValor As Int32, ByVal varFK_OrcamentoDespesaValor As Int32, ByVal varFK_RelacaoNecessidade As Int32, ByVal varFK_POCEAmortizacoes As Int32, ByVal varFK_POCECargaHorVenc As Int32, ByVal varFK_RelacaoNecessidadeSASE As Int32, ByVal varFK_EncargoSASE As Int32, ByVal varFK_ReceitaNaoCobrada As Int32, ByVal varFK_FolhaCofreSASE As Int32, ByVal varFK_BalancoValorSASE As Int32, ByVal varFk_SaldosIniciais As Int32, ByVal varFk_BalancoExistencias As Int32, ByVal varFk_AquisicaoBens As Int32, ByVal varFk_AbateBens As Int32, ByVal varAnoEncerrAnalitica As Int32, ByVal varTipoEncerrAbertura As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        ' Starts from the parameterless constructor, so the record is new and defaulted, then
        ' overwrites every column except the key. All numeric, Boolean and date parameters are
        ' value types, so no argument can produce NULL: passing 0 for FK_Escola stores 0. To leave
        ' a column NULL, a caller needs an instance and the HasValue setters instead. String
        ' arguments are passed through as given.
        Dim item As New M_LancamentoPOC_2022()

        item.FK_Encargo = varFK_Encargo
        item.DataLancamento = varDataLancamento
        item.CodigoTipoLancamento = varCodigoTipoLancamento
        item.NumeroLancamento = varNumeroLancamento
        item.DescricaoLancamento = varDescricaoLancamento
        item.ContaPOC = varContaPOC
        item.ValorDebito = varValorDebito
        item.ValorCredito = varValorCredito
        item.FK_Escola = varFK_Escola
        item.AnoEconomico = varAnoEconomico
        item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
        item.FK_FolhaCofre = varFK_FolhaCofre
        ' The flag arrives as a Boolean, so a row created through Insert always stores True or
        ' False here, never NULL.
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
        item.TipoEncerrAbertura = varTipoEncerrAbertura
        ' The date columns come from arguments like everything else. A Date argument left at
        ' Nothing passes 1 January 0001 to SetColumnValue.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Picks the name handed to Save. Inside a web request it uses that request's user;
        ' otherwise it uses the current thread's principal, so the method also works outside
        ' ASP.NET.
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_LancamentoPOC As Int32, ByVal varFK_Encargo As Int32, ByVal varDataLancamento As Date, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Int32, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Int32, ByVal varAnoEconomico As Int32, ByVal varAnulacaoDePK_LancamentoPOC As Int32, ByVal varFK_FolhaCofre As Int32, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Int32, ByVal varFK_ReqFundosPessoal As Int32, ByVal varFK_GuiaMaterial As Int32, ByVal varFK_GuiaPessoal As Int32, ByVal varFK_FolhaVencimentos As Int32, ByVal varFK_OrcamentoReceitaValor As Int32, ByVal varFK_OrcamentoDespesaValor As Int32, ByVal varFK_RelacaoNecessidade As Int32, ByVal varFK_POCEAmortizacoes As Int32, ByVal varFK_POCECargaHorVenc As Int32, ByVal varFK_RelacaoNecessidadeSASE As Int32, ByVal varFK_EncargoSASE As Int32, ByVal varFK_ReceitaNaoCobrada As Int32, ByVal varFK_FolhaCofreSASE As Int32, ByVal varFK_BalancoValorSASE As Int32, ByVal varFk_SaldosIniciais As Int32, ByVal varFk_BalancoExistencias As Int32, ByVal varFk_AquisicaoBens As Int32, ByVal varFk_AbateBens As Int32, ByVal varAnoEncerrAnalitica As Int32, ByVal varTipoEncerrAbertura As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        ' Update fills a fresh instance instead of loading the existing row, so nothing is read
        ' from the database first. Every column is overwritten with the arguments. To change only
        ' ValorCredito, the caller must still pass every other current value, or those columns are
        ' replaced with whatever was passed, such as 0.
        Dim item As New M_LancamentoPOC_2022()

        ' The key assignment tells Save which existing row receives all the values that follow.
        item.PK_LancamentoPOC = varPK_LancamentoPOC
        item.FK_Encargo = varFK_Encargo
        item.DataLancamento = varDataLancamento
        item.CodigoTipoLancamento = varCodigoTipoLancamento
        item.NumeroLancamento = varNumeroLancamento
        item.DescricaoLancamento = varDescricaoLancamento
        item.ContaPOC = varContaPOC
        item.ValorDebito = varValorDebito
        item.ValorCredito = varValorCredito
        item.FK_Escola = varFK_Escola
        item.AnoEconomico = varAnoEconomico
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
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' The constructor marked the instance new, and clearing IsNew here makes Save issue an
        ' update for the given PK_LancamentoPOC. Without this line, the instance would be saved as
        ' an insert of a new row.
        item.IsNew = False
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Typed Columns "

    ''' <summary>
    ''' Each typed-column accessor returns the column at a fixed position in Schema.Columns, here
    ''' index 0. The positions come from the Add order in GetTableSchema, which yields indexes 0 to
    ''' 38.
    ''' </summary>
    Public Shared ReadOnly Property PK_LancamentoPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoTipoLancamentoColumn() As TableSchema.TableColumn
        Get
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
            ' ValorDebitoColumn is index 7 because it is the eighth column added, after the key
            ' and six others. Moving its Add call would make this accessor return a different
            ' column.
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
            Return Schema.Columns(28)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_SaldosIniciaisColumn() As TableSchema.TableColumn
        Get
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
            Return Schema.Columns(33)
        End Get
    End Property

    Public Shared ReadOnly Property TipoEncerrAberturaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(34)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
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
            ' Index 38 is the last column added. A new column added at the end of GetTableSchema
            ' gets index 39 and leaves every existing accessor valid, while one added anywhere
            ' else shifts all later indexes.
            Return Schema.Columns(38)
        End Get
    End Property

#End Region

#Region " Columns Struct "

    ''' <summary>
    ''' Holds the column names used by every property when calling GetColumnValue and
    ''' SetColumnValue, and each must match the ColumnName set in GetTableSchema exactly. The fields
    ''' are Shared but not ReadOnly or Const, so assigning one at runtime would change which column
    ''' the matching property reads and writes, for every instance at once.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_LancamentoPOC As String = "PK_LancamentoPOC"
        Public Shared FK_Encargo As String = "FK_Encargo"
        Public Shared DataLancamento As String = "DataLancamento"
        Public Shared CodigoTipoLancamento As String = "CodigoTipoLancamento"
        Public Shared NumeroLancamento As String = "NumeroLancamento"
        Public Shared DescricaoLancamento As String = "DescricaoLancamento"
        Public Shared ContaPOC As String = "ContaPOC"
        Public Shared ValorDebito As String = "ValorDebito"
        Public Shared ValorCredito As String = "ValorCredito"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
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
        Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
        Public Shared FK_EncargoSASE As String = "FK_EncargoSASE"
        Public Shared FK_ReceitaNaoCobrada As String = "FK_ReceitaNaoCobrada"
        Public Shared FK_FolhaCofreSASE As String = "FK_FolhaCofreSASE"
        Public Shared FK_BalancoValorSASE As String = "FK_BalancoValorSASE"
        Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
        Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
        Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
        Public Shared Fk_AbateBens As String = "Fk_AbateBens"
        Public Shared AnoEncerrAnalitica As String = "AnoEncerrAnalitica"
        Public Shared TipoEncerrAbertura As String = "TipoEncerrAbertura"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class
End Namespace
