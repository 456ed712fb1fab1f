' Maps rows of the dbo table M_LancamentoPOC_2024 to an ActiveRecord object that works over the
' SubSonicProviderContabilidade data provider. A shared table schema lists 39 columns in a fixed
' order and is built lazily. Constructors, the Schema property and CreateQuery all go through
' SetSQLProps, so the schema exists before any row is loaded, created or queried. Typed properties
' read and write values by column name through the base class's GetColumnValue and SetColumnValue,
' turn database nulls into fixed defaults, and leave nullness to their HasValue companions. The
' shared Insert and Update helpers fill a fresh instance from one argument per column and save it
' under the caller's identity name. The positional column accessors at the end depend on the exact
' order in which GetTableSchema adds its columns.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Serializable lets the runtime formatters persist an instance. The XmlAttribute and XmlIgnore
''' markers on the properties separately control what XmlSerializer writes, and XmlSerializer relies
''' on the public parameterless constructor below.
''' </summary>
<Serializable()> _
Public Class M_LancamentoPOC_2024
    Inherits ActiveRecord(Of M_LancamentoPOC_2024)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved row. The shared schema is ensured first, then the base class's defaults
    ''' are applied, and MarkNew flags the object as new so that a later Save inserts it rather than
    ''' updating. Insert builds its item through this constructor, and Update does too before it
    ''' clears the flag.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls InitSetDefaults. With True it
    ''' calls ForceDefaults instead, and with False it applies no defaults at all. In both cases the
    ''' object ends up marked new, so Save would insert it.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Gives the constructors that apply defaults a single call point for the base class's
    ''' SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row whose primary key, PK_LancamentoPOC, equals keyID. Defaults are
    ''' applied before LoadByKey runs, in the same order as the parameterless constructor. MarkNew
    ''' is not called here, so the object is not flagged as new by this constructor.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching any one column instead of the key, for example Columns.ContaPOC with an
    ''' account string. The name should come from the Columns structure so it matches a ColumnName
    ''' in the schema exactly. As with the key constructor, defaults come first and the object is
    ''' not marked new.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor and the Schema getter call this, so whichever entry point runs first
    ''' builds the shared schema. The once-only guard and the actual construction live in
    ''' GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Returns the shared table schema and builds it on demand while BaseSchema is still Nothing.
    ''' CreateQuery and every positional column accessor read through here, so they work even before
    ''' any instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' This checks BaseSchema, while GetTableSchema checks IsSchemaInitialized. If either
            ' check finds the schema already built, no second build runs.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema only while IsSchemaInitialized is False, so later calls from constructors
    ''' do no work. The order of the Columns.Add calls below fixes positions 0 through 38, which the
    ''' ...Column accessors at the end of the class use by number. Inserting, removing or reordering
    ''' a column here shifts every later index there.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOC_2024", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts from an empty collection. Each column below is appended in turn, so its place
            ' in this sequence becomes its index.
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            ' Records dbo as the owning database schema of the table named in the constructor call
            ' above.
            tblSchema.SchemaName = "dbo"
            'columns

            Dim colvarPKLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            ' Position 0. This is the only primary-key column, the only auto-increment column and
            ' the only non-nullable column in the table. The database assigns it, so Insert never
            ' sets it, while Update must set it to pick the row it overwrites.
            colvarPKLancamentoPOC.ColumnName = "PK_LancamentoPOC"
            colvarPKLancamentoPOC.DataType = DbType.Int32
            colvarPKLancamentoPOC.MaxLength = 0
            colvarPKLancamentoPOC.AutoIncrement = True
            colvarPKLancamentoPOC.IsNullable = False
            colvarPKLancamentoPOC.IsPrimaryKey = True
            colvarPKLancamentoPOC.IsForeignKey = False
            colvarPKLancamentoPOC.IsReadOnly = False
            tblSchema.Columns.Add(colvarPKLancamentoPOC)

            ' Position 1. Like every FK_ and Fk_ column in this schema, it is declared with
            ' IsForeignKey = False, so the schema itself records no relation to another table. It
            ' is stored as an ordinary nullable Int32.
            Dim colvarFKEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKEncargo.ColumnName = "FK_Encargo"
            colvarFKEncargo.DataType = DbType.Int32
            colvarFKEncargo.MaxLength = 0
            colvarFKEncargo.AutoIncrement = False
            colvarFKEncargo.IsNullable = True
            colvarFKEncargo.IsPrimaryKey = False
            colvarFKEncargo.IsForeignKey = False
            colvarFKEncargo.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKEncargo)

            ' Position 2 holds a nullable DateTime. The DataLancamento property reads a null here
            ' as 1 January 1900.
            Dim colvarDataLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDataLancamento.ColumnName = "DataLancamento"
            colvarDataLancamento.DataType = DbType.DateTime
            colvarDataLancamento.MaxLength = 0
            colvarDataLancamento.AutoIncrement = False
            colvarDataLancamento.IsNullable = True
            colvarDataLancamento.IsPrimaryKey = False
            colvarDataLancamento.IsForeignKey = False
            colvarDataLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataLancamento)

            ' Position 3 holds non-Unicode (AnsiString) text with a recorded maximum length of 50.
            ' The property that reads it applies no length check of its own.
            Dim colvarCodigoTipoLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
            colvarCodigoTipoLancamento.DataType = DbType.AnsiString
            colvarCodigoTipoLancamento.MaxLength = 50
            colvarCodigoTipoLancamento.AutoIncrement = False
            colvarCodigoTipoLancamento.IsNullable = True
            colvarCodigoTipoLancamento.IsPrimaryKey = False
            colvarCodigoTipoLancamento.IsForeignKey = False
            colvarCodigoTipoLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarCodigoTipoLancamento)

            ' Position 4 is a nullable Int32. Its property reads a null as 0.
            Dim colvarNumeroLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNumeroLancamento.ColumnName = "NumeroLancamento"
            colvarNumeroLancamento.DataType = DbType.Int32
            colvarNumeroLancamento.MaxLength = 0
            colvarNumeroLancamento.AutoIncrement = False
            colvarNumeroLancamento.IsNullable = True
            colvarNumeroLancamento.IsPrimaryKey = False
            colvarNumeroLancamento.IsForeignKey = False
            colvarNumeroLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumeroLancamento)

            ' Position 5 is AnsiString text with a recorded maximum length of 255, the longest
            ' text column in this table apart from the 250-character audit names.
            Dim colvarDescricaoLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
            colvarDescricaoLancamento.DataType = DbType.AnsiString
            colvarDescricaoLancamento.MaxLength = 255
            colvarDescricaoLancamento.AutoIncrement = False
            colvarDescricaoLancamento.IsNullable = True
            colvarDescricaoLancamento.IsPrimaryKey = False
            colvarDescricaoLancamento.IsForeignKey = False
            colvarDescricaoLancamento.IsReadOnly = False
            tblSchema.Columns.Add(colvarDescricaoLancamento)

            ' Position 6 is AnsiString text with a recorded maximum length of 100. Its string
            ' property has no HasValue companion and passes Nothing through unchanged.
            Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarContaPOC.ColumnName = "ContaPOC"
            colvarContaPOC.DataType = DbType.AnsiString
            colvarContaPOC.MaxLength = 100
            colvarContaPOC.AutoIncrement = False
            colvarContaPOC.IsNullable = True
            colvarContaPOC.IsPrimaryKey = False
            colvarContaPOC.IsForeignKey = False
            colvarContaPOC.IsReadOnly = False
            tblSchema.Columns.Add(colvarContaPOC)

            ' Position 7 is a nullable Double. Together with ValorCredito at position 8 it holds
            ' the amounts of the row. The schema puts no constraint between the two, so a row may
            ' hold both, either one or neither.
            Dim colvarValorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarValorDebito.ColumnName = "ValorDebito"
            colvarValorDebito.DataType = DbType.Double
            colvarValorDebito.MaxLength = 0
            colvarValorDebito.AutoIncrement = False
            colvarValorDebito.IsNullable = True
            colvarValorDebito.IsPrimaryKey = False
            colvarValorDebito.IsForeignKey = False
            colvarValorDebito.IsReadOnly = False
            tblSchema.Columns.Add(colvarValorDebito)

            ' Position 8 is a nullable Double, the counterpart of ValorDebito. The
            ' ValorCreditoColumn accessor reads it as Schema.Columns(8).
            Dim colvarValorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarValorCredito.ColumnName = "ValorCredito"
            colvarValorCredito.DataType = DbType.Double
            colvarValorCredito.MaxLength = 0
            colvarValorCredito.AutoIncrement = False
            colvarValorCredito.IsNullable = True
            colvarValorCredito.IsPrimaryKey = False
            colvarValorCredito.IsForeignKey = False
            colvarValorCredito.IsReadOnly = False
            tblSchema.Columns.Add(colvarValorCredito)

            ' Position 9 is a nullable Int32, again not marked as a foreign key.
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

            ' Position 10 is a nullable Int32. Its property reads a null as 0, so a row with no
            ' year compares as year 0.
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

            ' Position 11 is a nullable Int32 of the same type as PK_LancamentoPOC but declared as
            ' neither primary nor foreign key. The column name carries the underscore and the
            ' Columns constant must spell it the same way.
            Dim colvarAnulacaoDePKLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarAnulacaoDePKLancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
            colvarAnulacaoDePKLancamentoPOC.DataType = DbType.Int32
            colvarAnulacaoDePKLancamentoPOC.MaxLength = 0
            colvarAnulacaoDePKLancamentoPOC.AutoIncrement = False
            colvarAnulacaoDePKLancamentoPOC.IsNullable = True
            colvarAnulacaoDePKLancamentoPOC.IsPrimaryKey = False
            colvarAnulacaoDePKLancamentoPOC.IsForeignKey = False
            colvarAnulacaoDePKLancamentoPOC.IsReadOnly = False
            tblSchema.Columns.Add(colvarAnulacaoDePKLancamentoPOC)

            ' Position 12 is a nullable Int32.
            Dim colvarFKFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFKFolhaCofre.DataType = DbType.Int32
            colvarFKFolhaCofre.MaxLength = 0
            colvarFKFolhaCofre.AutoIncrement = False
            colvarFKFolhaCofre.IsNullable = True
            colvarFKFolhaCofre.IsPrimaryKey = False
            colvarFKFolhaCofre.IsForeignKey = False
            colvarFKFolhaCofre.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFolhaCofre)

            ' Position 13 is the only Boolean column. Being nullable, it can hold three states:
            ' null, False or True. Its property collapses null to False.
            Dim colvarAlteracaoManual As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarAlteracaoManual.ColumnName = "AlteracaoManual"
            colvarAlteracaoManual.DataType = DbType.Boolean
            colvarAlteracaoManual.MaxLength = 0
            colvarAlteracaoManual.AutoIncrement = False
            colvarAlteracaoManual.IsNullable = True
            colvarAlteracaoManual.IsPrimaryKey = False
            colvarAlteracaoManual.IsForeignKey = False
            colvarAlteracaoManual.IsReadOnly = False
            tblSchema.Columns.Add(colvarAlteracaoManual)

            ' Positions 14 through 17 are four nullable Int32 columns that are added back to back.
            ' The ReqFundos pair comes first and the Guia pair after it, and this order is what
            ' FK_ReqFundosMaterialColumn through FK_GuiaPessoalColumn index into.
            Dim colvarFKReqFundosMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
            colvarFKReqFundosMaterial.DataType = DbType.Int32
            colvarFKReqFundosMaterial.MaxLength = 0
            colvarFKReqFundosMaterial.AutoIncrement = False
            colvarFKReqFundosMaterial.IsNullable = True
            colvarFKReqFundosMaterial.IsPrimaryKey = False
            colvarFKReqFundosMaterial.IsForeignKey = False
            colvarFKReqFundosMaterial.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKReqFundosMaterial)

            Dim colvarFKReqFundosPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
            colvarFKReqFundosPessoal.DataType = DbType.Int32
            colvarFKReqFundosPessoal.MaxLength = 0
            colvarFKReqFundosPessoal.AutoIncrement = False
            colvarFKReqFundosPessoal.IsNullable = True
            colvarFKReqFundosPessoal.IsPrimaryKey = False
            colvarFKReqFundosPessoal.IsForeignKey = False
            colvarFKReqFundosPessoal.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKReqFundosPessoal)

            Dim colvarFKGuiaMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKGuiaMaterial.ColumnName = "FK_GuiaMaterial"
            colvarFKGuiaMaterial.DataType = DbType.Int32
            colvarFKGuiaMaterial.MaxLength = 0
            colvarFKGuiaMaterial.AutoIncrement = False
            colvarFKGuiaMaterial.IsNullable = True
            colvarFKGuiaMaterial.IsPrimaryKey = False
            colvarFKGuiaMaterial.IsForeignKey = False
            colvarFKGuiaMaterial.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKGuiaMaterial)

            Dim colvarFKGuiaPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKGuiaPessoal.ColumnName = "FK_GuiaPessoal"
            colvarFKGuiaPessoal.DataType = DbType.Int32
            colvarFKGuiaPessoal.MaxLength = 0
            colvarFKGuiaPessoal.AutoIncrement = False
            colvarFKGuiaPessoal.IsNullable = True
            colvarFKGuiaPessoal.IsPrimaryKey = False
            colvarFKGuiaPessoal.IsForeignKey = False
            colvarFKGuiaPessoal.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKGuiaPessoal)

            ' Position 18 is a nullable Int32.
            Dim colvarFKFolhaVencimentos As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKFolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
            colvarFKFolhaVencimentos.DataType = DbType.Int32
            colvarFKFolhaVencimentos.MaxLength = 0
            colvarFKFolhaVencimentos.AutoIncrement = False
            colvarFKFolhaVencimentos.IsNullable = True
            colvarFKFolhaVencimentos.IsPrimaryKey = False
            colvarFKFolhaVencimentos.IsForeignKey = False
            colvarFKFolhaVencimentos.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFolhaVencimentos)

            ' Positions 19 and 20 are a pair of nullable Int32 columns, receita before despesa,
            ' matching indexes 19 and 20 in the accessors.
            Dim colvarFKOrcamentoReceitaValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKOrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
            colvarFKOrcamentoReceitaValor.DataType = DbType.Int32
            colvarFKOrcamentoReceitaValor.MaxLength = 0
            colvarFKOrcamentoReceitaValor.AutoIncrement = False
            colvarFKOrcamentoReceitaValor.IsNullable = True
            colvarFKOrcamentoReceitaValor.IsPrimaryKey = False
            colvarFKOrcamentoReceitaValor.IsForeignKey = False
            colvarFKOrcamentoReceitaValor.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKOrcamentoReceitaValor)

            Dim colvarFKOrcamentoDespesaValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKOrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
            colvarFKOrcamentoDespesaValor.DataType = DbType.Int32
            colvarFKOrcamentoDespesaValor.MaxLength = 0
            colvarFKOrcamentoDespesaValor.AutoIncrement = False
            colvarFKOrcamentoDespesaValor.IsNullable = True
            colvarFKOrcamentoDespesaValor.IsPrimaryKey = False
            colvarFKOrcamentoDespesaValor.IsForeignKey = False
            colvarFKOrcamentoDespesaValor.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKOrcamentoDespesaValor)

            ' Position 21 is a nullable Int32. A SASE-suffixed counterpart appears later at
            ' position 24.
            Dim colvarFKRelacaoNecessidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKRelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
            colvarFKRelacaoNecessidade.DataType = DbType.Int32
            colvarFKRelacaoNecessidade.MaxLength = 0
            colvarFKRelacaoNecessidade.AutoIncrement = False
            colvarFKRelacaoNecessidade.IsNullable = True
            colvarFKRelacaoNecessidade.IsPrimaryKey = False
            colvarFKRelacaoNecessidade.IsForeignKey = False
            colvarFKRelacaoNecessidade.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKRelacaoNecessidade)

            ' Positions 22 and 23 are nullable Int32 columns whose names start with FK_POCE.
            Dim colvarFKPOCEAmortizacoes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKPOCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFKPOCEAmortizacoes.DataType = DbType.Int32
            colvarFKPOCEAmortizacoes.MaxLength = 0
            colvarFKPOCEAmortizacoes.AutoIncrement = False
            colvarFKPOCEAmortizacoes.IsNullable = True
            colvarFKPOCEAmortizacoes.IsPrimaryKey = False
            colvarFKPOCEAmortizacoes.IsForeignKey = False
            colvarFKPOCEAmortizacoes.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKPOCEAmortizacoes)

            Dim colvarFKPOCECargaHorVenc As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKPOCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
            colvarFKPOCECargaHorVenc.DataType = DbType.Int32
            colvarFKPOCECargaHorVenc.MaxLength = 0
            colvarFKPOCECargaHorVenc.AutoIncrement = False
            colvarFKPOCECargaHorVenc.IsNullable = True
            colvarFKPOCECargaHorVenc.IsPrimaryKey = False
            colvarFKPOCECargaHorVenc.IsForeignKey = False
            colvarFKPOCECargaHorVenc.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKPOCECargaHorVenc)

            ' Positions 24 through 28 are five consecutive nullable Int32 columns whose names end
            ' in SASE.
            Dim colvarFKRelacaoNecessidadeSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKRelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
            colvarFKRelacaoNecessidadeSASE.DataType = DbType.Int32
            colvarFKRelacaoNecessidadeSASE.MaxLength = 0
            colvarFKRelacaoNecessidadeSASE.AutoIncrement = False
            colvarFKRelacaoNecessidadeSASE.IsNullable = True
            colvarFKRelacaoNecessidadeSASE.IsPrimaryKey = False
            colvarFKRelacaoNecessidadeSASE.IsForeignKey = False
            colvarFKRelacaoNecessidadeSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKRelacaoNecessidadeSASE)

            Dim colvarFKEncargoSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKEncargoSASE.ColumnName = "FK_EncargoSASE"
            colvarFKEncargoSASE.DataType = DbType.Int32
            colvarFKEncargoSASE.MaxLength = 0
            colvarFKEncargoSASE.AutoIncrement = False
            colvarFKEncargoSASE.IsNullable = True
            colvarFKEncargoSASE.IsPrimaryKey = False
            colvarFKEncargoSASE.IsForeignKey = False
            colvarFKEncargoSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKEncargoSASE)

            Dim colvarFKReceitaNaoCobrada As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
            colvarFKReceitaNaoCobrada.DataType = DbType.Int32
            colvarFKReceitaNaoCobrada.MaxLength = 0
            colvarFKReceitaNaoCobrada.AutoIncrement = False
            colvarFKReceitaNaoCobrada.IsNullable = True
            colvarFKReceitaNaoCobrada.IsPrimaryKey = False
            colvarFKReceitaNaoCobrada.IsForeignKey = False
            colvarFKReceitaNaoCobrada.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKReceitaNaoCobrada)

            Dim colvarFKFolhaCofreSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKFolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
            colvarFKFolhaCofreSASE.DataType = DbType.Int32
            colvarFKFolhaCofreSASE.MaxLength = 0
            colvarFKFolhaCofreSASE.AutoIncrement = False
            colvarFKFolhaCofreSASE.IsNullable = True
            colvarFKFolhaCofreSASE.IsPrimaryKey = False
            colvarFKFolhaCofreSASE.IsForeignKey = False
            colvarFKFolhaCofreSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKFolhaCofreSASE)

            Dim colvarFKBalancoValorSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKBalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
            colvarFKBalancoValorSASE.DataType = DbType.Int32
            colvarFKBalancoValorSASE.MaxLength = 0
            colvarFKBalancoValorSASE.AutoIncrement = False
            colvarFKBalancoValorSASE.IsNullable = True
            colvarFKBalancoValorSASE.IsPrimaryKey = False
            colvarFKBalancoValorSASE.IsForeignKey = False
            colvarFKBalancoValorSASE.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKBalancoValorSASE)

            ' Positions 29 through 32 are spelled Fk_ with a lowercase k. The Columns constants
            ' and properties use that same spelling, so any lookup by name must use the text as
            ' written here.
            Dim colvarFkSaldosIniciais As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFkSaldosIniciais.ColumnName = "Fk_SaldosIniciais"
            colvarFkSaldosIniciais.DataType = DbType.Int32
            colvarFkSaldosIniciais.MaxLength = 0
            colvarFkSaldosIniciais.AutoIncrement = False
            colvarFkSaldosIniciais.IsNullable = True
            colvarFkSaldosIniciais.IsPrimaryKey = False
            colvarFkSaldosIniciais.IsForeignKey = False
            colvarFkSaldosIniciais.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkSaldosIniciais)

            Dim colvarFkBalancoExistencias As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFkBalancoExistencias.ColumnName = "Fk_BalancoExistencias"
            colvarFkBalancoExistencias.DataType = DbType.Int32
            colvarFkBalancoExistencias.MaxLength = 0
            colvarFkBalancoExistencias.AutoIncrement = False
            colvarFkBalancoExistencias.IsNullable = True
            colvarFkBalancoExistencias.IsPrimaryKey = False
            colvarFkBalancoExistencias.IsForeignKey = False
            colvarFkBalancoExistencias.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkBalancoExistencias)

            Dim colvarFkAquisicaoBens As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFkAquisicaoBens.ColumnName = "Fk_AquisicaoBens"
            colvarFkAquisicaoBens.DataType = DbType.Int32
            colvarFkAquisicaoBens.MaxLength = 0
            colvarFkAquisicaoBens.AutoIncrement = False
            colvarFkAquisicaoBens.IsNullable = True
            colvarFkAquisicaoBens.IsPrimaryKey = False
            colvarFkAquisicaoBens.IsForeignKey = False
            colvarFkAquisicaoBens.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkAquisicaoBens)

            Dim colvarFkAbateBens As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFkAbateBens.ColumnName = "Fk_AbateBens"
            colvarFkAbateBens.DataType = DbType.Int32
            colvarFkAbateBens.MaxLength = 0
            colvarFkAbateBens.AutoIncrement = False
            colvarFkAbateBens.IsNullable = True
            colvarFkAbateBens.IsPrimaryKey = False
            colvarFkAbateBens.IsForeignKey = False
            colvarFkAbateBens.IsReadOnly = False
            tblSchema.Columns.Add(colvarFkAbateBens)

            ' Position 33 is a nullable Int32, distinct from AnoEconomico at position 10.
            Dim colvarAnoEncerrAnalitica As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
            colvarAnoEncerrAnalitica.DataType = DbType.Int32
            colvarAnoEncerrAnalitica.MaxLength = 0
            colvarAnoEncerrAnalitica.AutoIncrement = False
            colvarAnoEncerrAnalitica.IsNullable = True
            colvarAnoEncerrAnalitica.IsPrimaryKey = False
            colvarAnoEncerrAnalitica.IsForeignKey = False
            colvarAnoEncerrAnalitica.IsReadOnly = False
            tblSchema.Columns.Add(colvarAnoEncerrAnalitica)

            ' Position 34 is AnsiString text with a recorded maximum length of 50, the same size
            ' as CodigoTipoLancamento.
            Dim colvarTipoEncerrAbertura As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
            colvarTipoEncerrAbertura.DataType = DbType.AnsiString
            colvarTipoEncerrAbertura.MaxLength = 50
            colvarTipoEncerrAbertura.AutoIncrement = False
            colvarTipoEncerrAbertura.IsNullable = True
            colvarTipoEncerrAbertura.IsPrimaryKey = False
            colvarTipoEncerrAbertura.IsForeignKey = False
            colvarTipoEncerrAbertura.IsReadOnly = False
            tblSchema.Columns.Add(colvarTipoEncerrAbertura)

            ' Positions 35 through 38 are audit columns that start here. Like every other non-key
            ' column, they are nullable and not read-only in this schema. Insert and Update assign
            ' them from their arguments before Save runs.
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

            ' Position 36 is AnsiString text with a recorded maximum length of 250.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedBy)

            ' Position 37 is a nullable DateTime, read as 1900-01-01 when null, the same as
            ' CreatedOn.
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

            ' Position 38 is the last column, AnsiString with a recorded maximum length of 250.
            ' Any column added after it would take index 39.
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)

            ' BaseSchema is assigned before the provider registration, so the Schema getter sees a
            ' value from this point on. Registration under the table name lets queries made
            ' through the provider find this schema later.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOC_2024", tblSchema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a new Query over this table on every call. Going through Schema means the schema is
    ''' built first when needed. Callers then add their own conditions, for example on
    ''' Columns.AnoEconomico.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the exact database column names as shared strings, so that properties and callers can
    ''' refer to columns without literals. Each text must match a ColumnName in GetTableSchema
    ''' character for character, or GetColumnValue and SetColumnValue will address a column the
    ''' schema does not have.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance variable, and shared fields
        ''' do not count toward that, so this field is needed for the structure to compile.
        ''' </summary>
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
        ''' <summary>
        ''' Names from here through Fk_AbateBens use a lowercase k after F, matching the schema.
        ''' Using FK_SaldosIniciais instead would name a different string.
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
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each mapped property carries XmlAttribute, so XmlSerializer writes it as an attribute named
    ''' after the column. The HasValue companions carry XmlIgnore, so nullness is not written and a
    ''' null appears in XML as the getter's default. This key is read as a plain Integer, without
    ''' the null fallback used elsewhere, because the schema declares it non-nullable.
    ''' </summary>
    <XmlAttribute("PK_LancamentoPOC")> _
    Public Property PK_LancamentoPOC As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOC)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_LancamentoPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0, so this property alone cannot tell a missing value from a stored 0;
    ''' FK_EncargoHasValue can. The setter takes a non-nullable Integer, so assigning through it
    ''' always stores a concrete number, never null.
    ''' </summary>
    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_Encargo)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reports whether the column holds a non-null value. In the setter, False stores
    ''' Nothing and makes the column null, while True writes 0 only if the column is currently null.
    ''' For example, null with True becomes 0 and HasValue turns True, 42 with True stays 42, and 42
    ''' with False becomes null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_Encargo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_Encargo)
            If value = False Then
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_Encargo, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null date reads as 1 January 1900 rather than DateTime.MinValue. Code that compares or
    ''' sorts dates should test DataLancamentoHasValue first, because a stored date of 1900-01-01
    ''' looks the same as a null.
    ''' </summary>
    <XmlAttribute("DataLancamento")> _
    Public Property DataLancamento As DateTime
        Get
            Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataLancamento)
            If (Not value.HasValue) Then
                Return New DateTime(1900, 1, 1)
            End If
            Return value.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same three-way setter rule as FK_EncargoHasValue. Here the value written when a
    ''' null becomes present is 1900-01-01, so the getter's output does not change and only the
    ''' stored null disappears.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataLancamentoHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DataLancamento).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataLancamento)
            If value = False Then
                SetColumnValue(Columns.DataLancamento, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.DataLancamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion. Nothing is returned as Nothing and can be stored
    ''' as Nothing, with no default, trimming or check against the 50-character length recorded in
    ''' the schema.
    ''' </summary>
    <XmlAttribute("CodigoTipoLancamento")> _
    Public Property CodigoTipoLancamento As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoTipoLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. Assigning 0 stores a real 0, which afterwards reads identically, so use
    ''' NumeroLancamentoHasValue to tell the two cases apart.
    ''' </summary>
    <XmlAttribute("NumeroLancamento")> _
    Public Property NumeroLancamento As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroLancamento)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null number writes 0. Setting True on an existing number such as 7 leaves
    ''' it at 7.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroLancamentoHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.NumeroLancamento).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.NumeroLancamento)
            If value = False Then
                SetColumnValue(Columns.NumeroLancamento, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.NumeroLancamento, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The text is returned exactly as stored, including Nothing when the column is null.
    ''' </summary>
    <XmlAttribute("DescricaoLancamento")> _
    Public Property DescricaoLancamento As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoLancamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Like the other string properties, this one applies no default, so callers must handle
    ''' Nothing themselves.
    ''' </summary>
    <XmlAttribute("ContaPOC")> _
    Public Property ContaPOC As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaPOC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0.0, so totals built from this property treat missing debits as zero. For
    ''' example, rows holding 10.5, null and 4 add up to 14.5, and only ValorDebitoHasValue shows
    ''' that one row had no amount.
    ''' </summary>
    <XmlAttribute("ValorDebito")> _
    Public Property ValorDebito As Double
        Get
            Dim value As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
            If (Not value.HasValue) Then
                Return CType(0, Double)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorDebito, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null debit writes a zero amount, and setting True never changes an
    ''' existing amount. Setting False clears the amount to null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorDebitoHasValue As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorDebito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
            If value = False Then
                SetColumnValue(Columns.ValorDebito, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.ValorDebito, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors ValorDebito: a null credit reads as 0.0. For example, a row with ValorDebito 25 and
    ''' a null credit reports 25 and 0.
    ''' </summary>
    <XmlAttribute("ValorCredito")> _
    Public Property ValorCredito As Double
        Get
            Dim value As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
            If (Not value.HasValue) Then
                Return CType(0, Double)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorCredito, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as ValorDebitoHasValue: True fills only a null with zero, and False
    ''' stores null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorCreditoHasValue As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorCredito).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
            If value = False Then
                SetColumnValue(Columns.ValorCredito, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.ValorCredito, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0, and assigning through this setter can never restore a null; only
    ''' FK_EscolaHasValue = False can.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_Escola)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports and controls nullness of FK_Escola. True leaves an existing value untouched.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_Escola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_Escola)
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_Escola, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null year reads as 0, so a check such as AnoEconomico = 2024 evaluates False for null rows
    ''' rather than raising an error.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.AnoEconomico)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null year stores 0, and setting False clears it back to null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.AnoEconomico).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.AnoEconomico)
            If value = False Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.AnoEconomico, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 0 read here may be a stored 0 or a null. Use AnulacaoDePK_LancamentoPOCHasValue to
    ''' distinguish them before treating the value as a PK_LancamentoPOC.
    ''' </summary>
    <XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
    Public Property AnulacaoDePK_LancamentoPOC As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.AnulacaoDePK_LancamentoPOC)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same three-way rule as the other numeric HasValue properties, with 0 as the
    ''' value written for True on a null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnulacaoDePK_LancamentoPOCHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.AnulacaoDePK_LancamentoPOC).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.AnulacaoDePK_LancamentoPOC)
            If value = False Then
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0, and the setter always stores the given Integer.
    ''' </summary>
    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_FolhaCofre)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property

    ''' <summary>
    ''' False makes FK_FolhaCofre null, while True only fills a null with 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_FolhaCofre).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_FolhaCofre)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_FolhaCofre, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The nullable flag is collapsed to two states on read, because null and False both return
    ''' False. Assigning through this setter writes True or False, never null; only
    ''' AlteracaoManualHasValue = False restores a null.
    ''' </summary>
    <XmlAttribute("AlteracaoManual")> _
    Public Property AlteracaoManual As Boolean
        Get
            Dim value As Boolean? = GetColumnValue(Of Boolean?)(Columns.AlteracaoManual)
            If (Not value.HasValue) Then
                Return CType(False, Boolean)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.AlteracaoManual, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null flag writes False, so AlteracaoManual still reads False and only this
    ''' property changes from False to True. A stored True is left as it is.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AlteracaoManualHasValue As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.AlteracaoManual).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.AlteracaoManual)
            If value = False Then
                SetColumnValue(Columns.AlteracaoManual, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.AlteracaoManual, CType(False, Boolean))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is column position 14 in the schema.
    ''' </summary>
    <XmlAttribute("FK_ReqFundosMaterial")> _
    Public Property FK_ReqFundosMaterial As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_ReqFundosMaterial)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReqFundosMaterial, value)
        End Set
    End Property

    ''' <summary>
    ''' True fills only a null with 0, and False clears the column to null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ReqFundosMaterialHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_ReqFundosMaterial).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_ReqFundosMaterial)
            If value = False Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_ReqFundosMaterial, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 15, directly after the material counterpart.
    ''' </summary>
    <XmlAttribute("FK_ReqFundosPessoal")> _
    Public Property FK_ReqFundosPessoal As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_ReqFundosPessoal)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReqFundosPessoal, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as FK_ReqFundosMaterialHasValue, applied to the pessoal column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ReqFundosPessoalHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_ReqFundosPessoal).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_ReqFundosPessoal)
            If value = False Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_ReqFundosPessoal, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 16.
    ''' </summary>
    <XmlAttribute("FK_GuiaMaterial")> _
    Public Property FK_GuiaMaterial As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_GuiaMaterial)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaMaterial, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports nullness of FK_GuiaMaterial. Setting True never overwrites an existing reference.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_GuiaMaterialHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_GuiaMaterial).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_GuiaMaterial)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_GuiaMaterial, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 17, the last of the ReqFundos and Guia group.
    ''' </summary>
    <XmlAttribute("FK_GuiaPessoal")> _
    Public Property FK_GuiaPessoal As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_GuiaPessoal)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaPessoal, value)
        End Set
    End Property

    ''' <summary>
    ''' False stores null, while True writes 0 only when the column is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_GuiaPessoalHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_GuiaPessoal).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_GuiaPessoal)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_GuiaPessoal, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 18.
    ''' </summary>
    <XmlAttribute("FK_FolhaVencimentos")> _
    Public Property FK_FolhaVencimentos As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_FolhaVencimentos)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaVencimentos, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on an existing value such as 12 keeps 12, while setting False makes it null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaVencimentosHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_FolhaVencimentos).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_FolhaVencimentos)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_FolhaVencimentos, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0, so 0 from this getter does not prove that a zero was stored.
    ''' </summary>
    <XmlAttribute("FK_OrcamentoReceitaValor")> _
    Public Property FK_OrcamentoReceitaValor As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_OrcamentoReceitaValor)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a null column stores 0, so the getter keeps reading 0 while HasValue turns True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_OrcamentoReceitaValorHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_OrcamentoReceitaValor).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_OrcamentoReceitaValor)
            If value = False Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 20, paired with FK_OrcamentoReceitaValor at 19.
    ''' </summary>
    <XmlAttribute("FK_OrcamentoDespesaValor")> _
    Public Property FK_OrcamentoDespesaValor As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_OrcamentoDespesaValor)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same three-way rule as FK_OrcamentoReceitaValorHasValue.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_OrcamentoDespesaValorHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_OrcamentoDespesaValor).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_OrcamentoDespesaValor)
            If value = False Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. The SASE variant at position 24 has its own separate property.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidade")> _
    Public Property FK_RelacaoNecessidade As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_RelacaoNecessidade)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidade, value)
        End Set
    End Property

    ''' <summary>
    ''' Controls nullness only of FK_RelacaoNecessidade; the SASE column is unaffected.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_RelacaoNecessidade).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_RelacaoNecessidade)
            If value = False Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_RelacaoNecessidade, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 22.
    ''' </summary>
    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property FK_POCEAmortizacoes As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_POCEAmortizacoes)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column to null, and True fills a null with 0 while leaving any value
    ''' untouched.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_POCEAmortizacoesHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_POCEAmortizacoes).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_POCEAmortizacoes)
            If value = False Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 23.
    ''' </summary>
    <XmlAttribute("FK_POCECargaHorVenc")> _
    Public Property FK_POCECargaHorVenc As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_POCECargaHorVenc)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCECargaHorVenc, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same three-way rule: True writes 0 only when the column is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_POCECargaHorVencHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_POCECargaHorVenc).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_POCECargaHorVenc)
            If value = False Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_POCECargaHorVenc, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is the first of the five SASE columns, at position 24.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
    Public Property FK_RelacaoNecessidadeSASE As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_RelacaoNecessidadeSASE)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' Independent of FK_RelacaoNecessidadeHasValue: each column keeps its own null state.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeSASEHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_RelacaoNecessidadeSASE).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_RelacaoNecessidadeSASE)
            If value = False Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 25.
    ''' </summary>
    <XmlAttribute("FK_EncargoSASE")> _
    Public Property FK_EncargoSASE As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_EncargoSASE)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_EncargoSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a null stores 0, and False stores null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoSASEHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_EncargoSASE).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_EncargoSASE)
            If value = False Then
                SetColumnValue(Columns.FK_EncargoSASE, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_EncargoSASE, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 26.
    ''' </summary>
    <XmlAttribute("FK_ReceitaNaoCobrada")> _
    Public Property FK_ReceitaNaoCobrada As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_ReceitaNaoCobrada)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the column holds a value. Setting True never alters an existing one.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ReceitaNaoCobradaHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_ReceitaNaoCobrada).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_ReceitaNaoCobrada)
            If value = False Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 27.
    ''' </summary>
    <XmlAttribute("FK_FolhaCofreSASE")> _
    Public Property FK_FolhaCofreSASE As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_FolhaCofreSASE)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' False makes the column null, while True writes 0 only if it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaCofreSASEHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_FolhaCofreSASE).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_FolhaCofreSASE)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_FolhaCofreSASE, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 28, the last SASE column.
    ''' </summary>
    <XmlAttribute("FK_BalancoValorSASE")> _
    Public Property FK_BalancoValorSASE As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.FK_BalancoValorSASE)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_BalancoValorSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same three-way rule as the other SASE HasValue properties.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_BalancoValorSASEHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_BalancoValorSASE).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.FK_BalancoValorSASE)
            If value = False Then
                SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.FK_BalancoValorSASE, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. The property name keeps the lowercase k so that it matches the Columns
    ''' constant and the database column.
    ''' </summary>
    <XmlAttribute("Fk_SaldosIniciais")> _
    Public Property Fk_SaldosIniciais As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.Fk_SaldosIniciais)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_SaldosIniciais, value)
        End Set
    End Property

    ''' <summary>
    ''' True fills only a null with 0, and False clears the column to null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_SaldosIniciaisHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.Fk_SaldosIniciais).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.Fk_SaldosIniciais)
            If value = False Then
                SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.Fk_SaldosIniciais, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 30.
    ''' </summary>
    <XmlAttribute("Fk_BalancoExistencias")> _
    Public Property Fk_BalancoExistencias As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.Fk_BalancoExistencias)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_BalancoExistencias, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a stored value such as 3 keeps 3.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_BalancoExistenciasHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.Fk_BalancoExistencias).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.Fk_BalancoExistencias)
            If value = False Then
                SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.Fk_BalancoExistencias, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 31.
    ''' </summary>
    <XmlAttribute("Fk_AquisicaoBens")> _
    Public Property Fk_AquisicaoBens As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.Fk_AquisicaoBens)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_AquisicaoBens, value)
        End Set
    End Property

    ''' <summary>
    ''' False stores null, and True writes 0 only when the column is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_AquisicaoBensHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.Fk_AquisicaoBens).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.Fk_AquisicaoBens)
            If value = False Then
                SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.Fk_AquisicaoBens, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This is position 32, the last of the Fk_ group.
    ''' </summary>
    <XmlAttribute("Fk_AbateBens")> _
    Public Property Fk_AbateBens As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.Fk_AbateBens)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_AbateBens, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same three-way rule as the other Fk_ HasValue properties.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_AbateBensHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.Fk_AbateBens).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.Fk_AbateBens)
            If value = False Then
                SetColumnValue(Columns.Fk_AbateBens, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.Fk_AbateBens, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0. This column is separate from AnoEconomico, so the two years can differ on
    ''' the same row.
    ''' </summary>
    <XmlAttribute("AnoEncerrAnalitica")> _
    Public Property AnoEncerrAnalitica As Integer
        Get
            Dim value As Integer? = GetColumnValue(Of Int32?)(Columns.AnoEncerrAnalitica)
            If (Not value.HasValue) Then
                Return CType(0, Int32)
            End If
            Return value.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEncerrAnalitica, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a null stores year 0, and False restores null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEncerrAnaliticaHasValue As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.AnoEncerrAnalitica).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Int32? = GetColumnValue(Of Int32?)(Columns.AnoEncerrAnalitica)
            If value = False Then
                SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.AnoEncerrAnalitica, CType(0, Int32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text is returned as stored, including Nothing. The 50-character length recorded in the
    ''' schema is not enforced here.
    ''' </summary>
    <XmlAttribute("TipoEncerrAbertura")> _
    Public Property TipoEncerrAbertura As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoEncerrAbertura)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoEncerrAbertura, value)
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 1 January 1900, the same sentinel used by DataLancamento and ModifiedOn.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If (Not value.HasValue) Then
                Return New DateTime(1900, 1, 1)
            End If
            Return value.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null writes 1900-01-01, which the getter already returned, so only
    ''' HasValue changes.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. Insert and Update pass their varCreatedBy argument straight through to this
    ''' property.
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
    ''' A null reads as 1900-01-01, so comparing ModifiedOn with CreatedOn on an untouched row may
    ''' compare two sentinels.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If (Not value.HasValue) Then
                Return New DateTime(1900, 1, 1)
            End If
            Return value.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as CreatedOnHasValue: True fills only a null with 1900-01-01.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And Not val.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with Nothing allowed, like the other string columns.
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


#Region "Typed Columns"
#Region "Helper Methods"
    ''' <summary>
    ''' Creates and saves a new row in one call. Because each parameter is a non-nullable value type
    ''' or a string, every nullable numeric, Boolean or date column receives a concrete value
    ''' instead of null; for example, varFK_Encargo = 0 stores 0, not NULL. The auto-incremented key
    ''' is not taken as a parameter, and nothing is returned, so the caller does not get the new
    ''' PK_LancamentoPOC from this method.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varDataLancamento As DateTime, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Integer, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varAnulacaoDePK_LancamentoPOC As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Integer, ByVal varFK_ReqFundosPessoal As Integer, ByVal varFK_GuiaMaterial As Integer, ByVal varFK_GuiaPessoal As Integer, ByVal varFK_FolhaVencimentos As Integer, ByVal varFK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoDespesaValor As Integer, ByVal varFK_RelacaoNecessidade As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCECargaHorVenc As Integer, ByVal varFK_RelacaoNecessidadeSASE As Integer, ByVal varFK_EncargoSASE As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varFK_FolhaCofreSASE As Integer, ByVal varFK_BalancoValorSASE As Integer, ByVal varFk_SaldosIniciais As Integer, ByVal varFk_BalancoExistencias As Integer, ByVal varFk_AquisicaoBens As Integer, ByVal varFk_AbateBens As Integer, ByVal varAnoEncerrAnalitica As Integer, ByVal varTipoEncerrAbertura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Uses the parameterless constructor so that defaults are applied and the object is marked
        ' new before the assignments below overwrite the columns.
        Dim item As New M_LancamentoPOC_2024()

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

        ' Save receives the user name of the current web request when one exists, and otherwise
        ' the name of the current thread's principal, as in a service or desktop process. That
        ' name is what the base class is given as the user performing the save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the row whose key is varPK_LancamentoPOC with all 38 supplied values, without
    ''' reading the row first. Columns the caller wants to keep must be passed with their current
    ''' values, and nullable columns receive 0, False or the passed date rather than null. For
    ''' example, passing varFK_Escola = 0 replaces a stored 5 with 0.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_LancamentoPOC As Integer, ByVal varFK_Encargo As Integer, ByVal varDataLancamento As DateTime, ByVal varCodigoTipoLancamento As String, ByVal varNumeroLancamento As Integer, ByVal varDescricaoLancamento As String, ByVal varContaPOC As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varAnulacaoDePK_LancamentoPOC As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varAlteracaoManual As Boolean, ByVal varFK_ReqFundosMaterial As Integer, ByVal varFK_ReqFundosPessoal As Integer, ByVal varFK_GuiaMaterial As Integer, ByVal varFK_GuiaPessoal As Integer, ByVal varFK_FolhaVencimentos As Integer, ByVal varFK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoDespesaValor As Integer, ByVal varFK_RelacaoNecessidade As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCECargaHorVenc As Integer, ByVal varFK_RelacaoNecessidadeSASE As Integer, ByVal varFK_EncargoSASE As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varFK_FolhaCofreSASE As Integer, ByVal varFK_BalancoValorSASE As Integer, ByVal varFk_SaldosIniciais As Integer, ByVal varFk_BalancoExistencias As Integer, ByVal varFk_AquisicaoBens As Integer, ByVal varFk_AbateBens As Integer, ByVal varAnoEncerrAnalitica As Integer, ByVal varTipoEncerrAbertura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' A new object is built rather than loaded, so no fetch takes place. IsNew is cleared
        ' further down so that Save updates instead of inserting.
        Dim item As New M_LancamentoPOC_2024()

        ' Sets the key, which is the only value that ties this unsaved object to the stored row
        ' that Save will overwrite.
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

        ' Clears the new flag set by the constructor. Without it, Save would treat the object as
        ' new and insert a second row instead of updating the one with this key.
        item.IsNew = False

        ' Chooses the identity the same way as Insert: the web request's user when there is a
        ' request, otherwise the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Columns Properties"
    ''' <summary>
    ''' Each accessor returns the schema column at a fixed index. Index 0 is PK_LancamentoPOC only
    ''' because it is the first Add in GetTableSchema. If columns are reordered there, these numbers
    ''' must be changed to match, or an accessor will silently return a different column.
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

    ''' <summary>
    ''' Index 7 matches the eighth Add in GetTableSchema, the ValorDebito block.
    ''' </summary>
    Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
        Get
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

    ''' <summary>
    ''' Index 13 is the single Boolean column in the schema.
    ''' </summary>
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

    ''' <summary>
    ''' Index 29 is the first of the four columns spelled with Fk_.
    ''' </summary>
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

    ''' <summary>
    ''' Indexes 35 through 38 are the four audit columns, which are added last in GetTableSchema.
    ''' </summary>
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

    ''' <summary>
    ''' Index 38 is the last of the 39 columns, so Schema.Columns(38) is the highest valid position
    ''' for this table.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(38)
        End Get
    End Property

#End Region
#End Region
End Class
End Namespace
