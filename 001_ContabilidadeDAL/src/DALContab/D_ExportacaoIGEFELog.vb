Option Strict Off
Option Explicit On

Imports SubSonic
Imports System.Xml.Serialization


Namespace DALContab
''' <summary>
''' Active-record row for table dbo.D_ExportacaoIGEFELog. Each instance is one logged export: the
''' exported file, its error report, who sent it and from where, the send outcome, one flag per
''' report included, and audit dates. The schema is built once and shared by all instances.
''' </summary>
<Serializable()> _
Public Class D_ExportacaoIGEFELog
    Inherits ActiveRecord(Of D_ExportacaoIGEFELog)

#Region " Default config values "
    ''' <summary>
    ''' Schema first, then defaults, then MarkNew, so a later Save inserts. Defaults must follow
    ''' SetSQLProps because they are read from the schema columns.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this skips InitSetDefaults. With False no defaults are
    ''' applied at all. With True the database defaults are forced instead.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' MarkNew runs after the optional ForceDefaults in both branches, so with either argument
        ' the instance is saved as an insert, not an update.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Kept as its own step so every constructor that wants schema defaults calls the same path.
    ''' </summary>
    Private Sub InitSetDefaults()


        ' The parameterless, key and column-value constructors call this. The Boolean constructor
        ' does not, so SetDefaults is reached only through these three.
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. MarkNew is not called, so the new or existing state
    ''' comes from the load.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' The schema must exist before anything else, because SetDefaults and LoadByKey both work
        ' from the shared column list.
        SetSQLProps()
        ' Defaults are applied before the load, so every column the loaded row supplies replaces
        ' its default value.
        InitSetDefaults()
        ' keyID is passed on as Object. The key column it is matched against is declared Int32 in
        ' GetTableSchema, so an Integer is the matching argument type.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row where columnName equals columnValue. columnName must match a ColumnName
    ''' registered in GetTableSchema; the Columns structure holds those names.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' As in the key constructor, the schema comes first so the column name given below can be
        ' resolved against it.
        SetSQLProps()
        InitSetDefaults()
        ' columnValue is passed on untyped. A value of the column's declared type fits the lookup,
        ' for example a String for NomeFicheiro or a Boolean for Guias.
        LoadByParam(columnName, columnValue)
    End Sub

#End Region
#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Every constructor calls this first so the shared schema exists before defaults are set or a
    ''' row is loaded.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' GetTableSchema is private and returns nothing. This protected wrapper is the way into it
        ' for the constructors and for Schema, and after the first build a repeat call costs only
        ' the IsSchemaInitialized check.
        Call GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema on first access, so shared members such as CreateQuery and the column
    ''' accessors work before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is the inherited shared slot that GetTableSchema fills. While it is
            ' Nothing the table has not been described yet, so the build runs here before it is
            ' returned.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' The same table object is returned to every caller, so a change made to it is seen by
            ' every instance and every query built from it.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Runs its body only while the schema is not yet initialized. Later calls, including one from
    ''' every constructor, do nothing.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The whole table description sits inside this guard. Column settings are read once per
        ' process, so editing them affects only the first build, never an already-built shared
        ' schema.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_ExportacaoIGEFELog", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in the same order as the Columns structure and the positional
            ' accessors further down. All three must stay in step.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' SchemaName qualifies the table, so generated SQL refers to it as
            ' dbo.D_ExportacaoIGEFELog rather than by its bare name.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_ExportacaoIGEFELog As New TableSchema.TableColumn(schemaTable)
            ' The key is auto-increment. Insert leaves it unset and the database assigns it when
            ' the row is saved.
            colvarPK_ExportacaoIGEFELog.ColumnName = "PK_ExportacaoIGEFELog"
            ' Int32 here matches the Integer type of the PK_ExportacaoIGEFELog property and the
            ' Integer key argument of Update.
            colvarPK_ExportacaoIGEFELog.DataType = DbType.Int32
            colvarPK_ExportacaoIGEFELog.MaxLength = 0
            colvarPK_ExportacaoIGEFELog.AutoIncrement = True
            ' The key is the only column declared non-nullable. All 27 other columns accept NULL.
            colvarPK_ExportacaoIGEFELog.IsNullable = False
            ' IsPrimaryKey marks the column that LoadByKey matches on and that the save in Update
            ' uses to find the row to change.
            colvarPK_ExportacaoIGEFELog.IsPrimaryKey = True
            colvarPK_ExportacaoIGEFELog.IsForeignKey = False
            colvarPK_ExportacaoIGEFELog.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_ExportacaoIGEFELog)

            ' IsForeignKey is False, so no related-record lookup is attached to this column,
            ' despite its name.
            Dim colvarFK_ExportacaoIGEFE As New TableSchema.TableColumn(schemaTable)
            colvarFK_ExportacaoIGEFE.ColumnName = "FK_ExportacaoIGEFE"
            ' Declared Int32 and nullable. That is why the FK_ExportacaoIGEFE property reads
            ' through Integer? and has a HasValue partner.
            colvarFK_ExportacaoIGEFE.DataType = DbType.Int32
            colvarFK_ExportacaoIGEFE.MaxLength = 0
            colvarFK_ExportacaoIGEFE.AutoIncrement = False
            ' Nullable, so a log row can exist without any value in FK_ExportacaoIGEFE.
            colvarFK_ExportacaoIGEFE.IsNullable = True
            colvarFK_ExportacaoIGEFE.IsPrimaryKey = False
            colvarFK_ExportacaoIGEFE.IsForeignKey = False
            colvarFK_ExportacaoIGEFE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_ExportacaoIGEFE)

            Dim colvarVersaoSoftware As New TableSchema.TableColumn(schemaTable)
            colvarVersaoSoftware.ColumnName = "VersaoSoftware"
            ' AnsiString maps to a non-Unicode column, so characters outside its code page may not
            ' be stored as written.
            colvarVersaoSoftware.DataType = DbType.AnsiString
            ' Length limits here mirror the column sizes: 50 for VersaoSoftware, NomeFicheiro and
            ' EnderecoIP, 255 for Utilizador, 250 for the audit user names.
            colvarVersaoSoftware.MaxLength = 50
            colvarVersaoSoftware.AutoIncrement = False
            colvarVersaoSoftware.IsNullable = True
            colvarVersaoSoftware.IsPrimaryKey = False
            colvarVersaoSoftware.IsForeignKey = False
            colvarVersaoSoftware.IsReadOnly = False
            schemaTable.Columns.Add(colvarVersaoSoftware)

            Dim colvarRelatorioErros As New TableSchema.TableColumn(schemaTable)
            colvarRelatorioErros.ColumnName = "RelatorioErros"
            ' Binary pairs with the Byte() properties RelatorioErros and Ficheiro.
            ' RelatorioEnvioFicheiro, by contrast, is a text column of the same unlimited size.
            colvarRelatorioErros.DataType = DbType.Binary
            ' 2147483647 is Int32.MaxValue and marks the column as having no length limit.
            ' RelatorioErros, Ficheiro and RelatorioEnvioFicheiro use it to hold whole files and
            ' reports.
            colvarRelatorioErros.MaxLength = 2147483647
            colvarRelatorioErros.AutoIncrement = False
            colvarRelatorioErros.IsNullable = True
            colvarRelatorioErros.IsPrimaryKey = False
            colvarRelatorioErros.IsForeignKey = False
            colvarRelatorioErros.IsReadOnly = False
            schemaTable.Columns.Add(colvarRelatorioErros)

            Dim colvarFicheiro As New TableSchema.TableColumn(schemaTable)
            colvarFicheiro.ColumnName = "Ficheiro"
            ' Ficheiro repeats the RelatorioErros settings: Binary, unlimited length and nullable.
            colvarFicheiro.DataType = DbType.Binary
            colvarFicheiro.MaxLength = 2147483647
            colvarFicheiro.AutoIncrement = False
            colvarFicheiro.IsNullable = True
            colvarFicheiro.IsPrimaryKey = False
            colvarFicheiro.IsForeignKey = False
            colvarFicheiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarFicheiro)

            Dim colvarNomeFicheiro As New TableSchema.TableColumn(schemaTable)
            colvarNomeFicheiro.ColumnName = "NomeFicheiro"
            colvarNomeFicheiro.DataType = DbType.AnsiString
            ' The property setter does no length check. A name longer than 50 characters is passed
            ' on unchanged to the save.
            colvarNomeFicheiro.MaxLength = 50
            colvarNomeFicheiro.AutoIncrement = False
            colvarNomeFicheiro.IsNullable = True
            colvarNomeFicheiro.IsPrimaryKey = False
            colvarNomeFicheiro.IsForeignKey = False
            colvarNomeFicheiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeFicheiro)

            Dim colvarEnderecoIP As New TableSchema.TableColumn(schemaTable)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            ' EnderecoIP has the same AnsiString limit of 50. The Insert and Update helpers copy
            ' it through without any check.
            colvarEnderecoIP.MaxLength = 50
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False
            schemaTable.Columns.Add(colvarEnderecoIP)

            Dim colvarUtilizador As New TableSchema.TableColumn(schemaTable)
            colvarUtilizador.ColumnName = "Utilizador"
            colvarUtilizador.DataType = DbType.AnsiString
            ' Utilizador allows 255 characters, more than the 250 of CreatedBy, ModifiedBy and
            ' DeletedBy. A 255-character Utilizador copied into one of those would exceed its
            ' length by 5.
            colvarUtilizador.MaxLength = 255
            colvarUtilizador.AutoIncrement = False
            colvarUtilizador.IsNullable = True
            colvarUtilizador.IsPrimaryKey = False
            colvarUtilizador.IsForeignKey = False
            colvarUtilizador.IsReadOnly = False
            schemaTable.Columns.Add(colvarUtilizador)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            ' The audit columns are nullable in the table. The property getters and setters above
            ' never expose or write NULL unless the HasValue properties are used.
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' Only the text and binary columns carry a nonzero MaxLength here. The DateTime, Int32
            ' and Boolean columns all use 0.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' CreatedBy, ModifiedBy and DeletedBy share the same AnsiString settings with a length
            ' of 250.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            ' ModifiedOn mirrors CreatedOn: DateTime and nullable, read back by its property with
            ' 1900-01-01 standing in for NULL.
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            ' DeletedOn and DeletedBy are ordinary nullable columns here. They are written only
            ' through their properties and the Insert and Update arguments.
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            Dim colvarEnviouFicheiro As New TableSchema.TableColumn(schemaTable)
            colvarEnviouFicheiro.ColumnName = "EnviouFicheiro"
            ' EnviouFicheiro is the first of 13 Boolean columns. All of them are nullable, and
            ' each matching property reads NULL as False.
            colvarEnviouFicheiro.DataType = DbType.Boolean
            colvarEnviouFicheiro.MaxLength = 0
            colvarEnviouFicheiro.AutoIncrement = False
            colvarEnviouFicheiro.IsNullable = True
            colvarEnviouFicheiro.IsPrimaryKey = False
            colvarEnviouFicheiro.IsForeignKey = False
            colvarEnviouFicheiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarEnviouFicheiro)

            Dim colvarEnvioComSucesso As New TableSchema.TableColumn(schemaTable)
            colvarEnvioComSucesso.ColumnName = "EnvioComSucesso"
            ' EnvioComSucesso is stored apart from EnviouFicheiro, so the two flags can hold any
            ' combination, including NULL in either one.
            colvarEnvioComSucesso.DataType = DbType.Boolean
            colvarEnvioComSucesso.MaxLength = 0
            colvarEnvioComSucesso.AutoIncrement = False
            colvarEnvioComSucesso.IsNullable = True
            colvarEnvioComSucesso.IsPrimaryKey = False
            colvarEnvioComSucesso.IsForeignKey = False
            colvarEnvioComSucesso.IsReadOnly = False
            schemaTable.Columns.Add(colvarEnvioComSucesso)

            Dim colvarRelatorioEnvioFicheiro As New TableSchema.TableColumn(schemaTable)
            colvarRelatorioEnvioFicheiro.ColumnName = "RelatorioEnvioFicheiro"
            ' Unlike RelatorioErros, this report column is AnsiString, so it holds text with no
            ' declared length limit, and its property is a String rather than Byte().
            colvarRelatorioEnvioFicheiro.DataType = DbType.AnsiString
            colvarRelatorioEnvioFicheiro.MaxLength = 2147483647
            colvarRelatorioEnvioFicheiro.AutoIncrement = False
            colvarRelatorioEnvioFicheiro.IsNullable = True
            colvarRelatorioEnvioFicheiro.IsPrimaryKey = False
            colvarRelatorioEnvioFicheiro.IsForeignKey = False
            colvarRelatorioEnvioFicheiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarRelatorioEnvioFicheiro)

            Dim colvarBalanceteAnalitico As New TableSchema.TableColumn(schemaTable)
            colvarBalanceteAnalitico.ColumnName = "BalanceteAnalitico"
            ' The eleven columns from here to the end of the schema are report flags with
            ' identical settings. Only ColumnName differs, and the position sets which accessor
            ' returns each one.
            colvarBalanceteAnalitico.DataType = DbType.Boolean
            colvarBalanceteAnalitico.MaxLength = 0
            colvarBalanceteAnalitico.AutoIncrement = False
            colvarBalanceteAnalitico.IsNullable = True
            colvarBalanceteAnalitico.IsPrimaryKey = False
            colvarBalanceteAnalitico.IsForeignKey = False
            colvarBalanceteAnalitico.IsReadOnly = False
            schemaTable.Columns.Add(colvarBalanceteAnalitico)

            Dim colvarBalanceteFinanceiro As New TableSchema.TableColumn(schemaTable)
            colvarBalanceteFinanceiro.ColumnName = "BalanceteFinanceiro"
            ' BalanceteFinanceiro is added 19th, so BalanceteFinanceiroColumn reads it at index
            ' 18.
            colvarBalanceteFinanceiro.DataType = DbType.Boolean
            colvarBalanceteFinanceiro.MaxLength = 0
            colvarBalanceteFinanceiro.AutoIncrement = False
            colvarBalanceteFinanceiro.IsNullable = True
            colvarBalanceteFinanceiro.IsPrimaryKey = False
            colvarBalanceteFinanceiro.IsForeignKey = False
            colvarBalanceteFinanceiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarBalanceteFinanceiro)

            Dim colvarBalanceteOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarBalanceteOrcamental.ColumnName = "BalanceteOrcamental"
            ' BalanceteOrcamental is added 20th and sits at index 19.
            colvarBalanceteOrcamental.DataType = DbType.Boolean
            colvarBalanceteOrcamental.MaxLength = 0
            colvarBalanceteOrcamental.AutoIncrement = False
            colvarBalanceteOrcamental.IsNullable = True
            colvarBalanceteOrcamental.IsPrimaryKey = False
            colvarBalanceteOrcamental.IsForeignKey = False
            colvarBalanceteOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarBalanceteOrcamental)

            Dim colvarFundosDisponiveis As New TableSchema.TableColumn(schemaTable)
            colvarFundosDisponiveis.ColumnName = "FundosDisponiveis"
            ' FundosDisponiveis sits at index 20, the position FundosDisponiveisColumn reads.
            colvarFundosDisponiveis.DataType = DbType.Boolean
            colvarFundosDisponiveis.MaxLength = 0
            colvarFundosDisponiveis.AutoIncrement = False
            colvarFundosDisponiveis.IsNullable = True
            colvarFundosDisponiveis.IsPrimaryKey = False
            colvarFundosDisponiveis.IsForeignKey = False
            colvarFundosDisponiveis.IsReadOnly = False
            schemaTable.Columns.Add(colvarFundosDisponiveis)

            Dim colvarGuias As New TableSchema.TableColumn(schemaTable)
            colvarGuias.ColumnName = "Guias"
            ' Guias sits at index 21, the position GuiasColumn reads.
            colvarGuias.DataType = DbType.Boolean
            colvarGuias.MaxLength = 0
            colvarGuias.AutoIncrement = False
            colvarGuias.IsNullable = True
            colvarGuias.IsPrimaryKey = False
            colvarGuias.IsForeignKey = False
            colvarGuias.IsReadOnly = False
            schemaTable.Columns.Add(colvarGuias)

            Dim colvarMovimentos As New TableSchema.TableColumn(schemaTable)
            colvarMovimentos.ColumnName = "Movimentos"
            ' Movimentos sits at index 22.
            colvarMovimentos.DataType = DbType.Boolean
            colvarMovimentos.MaxLength = 0
            colvarMovimentos.AutoIncrement = False
            colvarMovimentos.IsNullable = True
            colvarMovimentos.IsPrimaryKey = False
            colvarMovimentos.IsForeignKey = False
            colvarMovimentos.IsReadOnly = False
            schemaTable.Columns.Add(colvarMovimentos)

            Dim colvarObrigacoes As New TableSchema.TableColumn(schemaTable)
            colvarObrigacoes.ColumnName = "Obrigacoes"
            ' Obrigacoes sits at index 23.
            colvarObrigacoes.DataType = DbType.Boolean
            colvarObrigacoes.MaxLength = 0
            colvarObrigacoes.AutoIncrement = False
            colvarObrigacoes.IsNullable = True
            colvarObrigacoes.IsPrimaryKey = False
            colvarObrigacoes.IsForeignKey = False
            colvarObrigacoes.IsReadOnly = False
            schemaTable.Columns.Add(colvarObrigacoes)

            Dim colvarPagamentosAtraso As New TableSchema.TableColumn(schemaTable)
            colvarPagamentosAtraso.ColumnName = "PagamentosAtraso"
            ' PagamentosAtraso sits at index 24.
            colvarPagamentosAtraso.DataType = DbType.Boolean
            colvarPagamentosAtraso.MaxLength = 0
            colvarPagamentosAtraso.AutoIncrement = False
            colvarPagamentosAtraso.IsNullable = True
            colvarPagamentosAtraso.IsPrimaryKey = False
            colvarPagamentosAtraso.IsForeignKey = False
            colvarPagamentosAtraso.IsReadOnly = False
            schemaTable.Columns.Add(colvarPagamentosAtraso)

            Dim colvarReceitaLiquida As New TableSchema.TableColumn(schemaTable)
            colvarReceitaLiquida.ColumnName = "ReceitaLiquida"
            ' ReceitaLiquida sits at index 25.
            colvarReceitaLiquida.DataType = DbType.Boolean
            colvarReceitaLiquida.MaxLength = 0
            colvarReceitaLiquida.AutoIncrement = False
            colvarReceitaLiquida.IsNullable = True
            colvarReceitaLiquida.IsPrimaryKey = False
            colvarReceitaLiquida.IsForeignKey = False
            colvarReceitaLiquida.IsReadOnly = False
            schemaTable.Columns.Add(colvarReceitaLiquida)

            Dim colvarReqFundosMaterial As New TableSchema.TableColumn(schemaTable)
            colvarReqFundosMaterial.ColumnName = "ReqFundosMaterial"
            ' ReqFundosMaterial sits at index 26.
            colvarReqFundosMaterial.DataType = DbType.Boolean
            colvarReqFundosMaterial.MaxLength = 0
            colvarReqFundosMaterial.AutoIncrement = False
            colvarReqFundosMaterial.IsNullable = True
            colvarReqFundosMaterial.IsPrimaryKey = False
            colvarReqFundosMaterial.IsForeignKey = False
            colvarReqFundosMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarReqFundosMaterial)

            Dim colvarReqFundosPessoal As New TableSchema.TableColumn(schemaTable)
            colvarReqFundosPessoal.ColumnName = "ReqFundosPessoal"
            ' ReqFundosPessoal is the 28th and last column, at index 27. A column added after it
            ' takes index 28 and needs its own accessor.
            colvarReqFundosPessoal.DataType = DbType.Boolean
            colvarReqFundosPessoal.MaxLength = 0
            colvarReqFundosPessoal.AutoIncrement = False
            colvarReqFundosPessoal.IsNullable = True
            colvarReqFundosPessoal.IsPrimaryKey = False
            colvarReqFundosPessoal.IsForeignKey = False
            colvarReqFundosPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarReqFundosPessoal)

            ' BaseSchema is assigned before the schema is registered with the provider. Queries
            ' built from the provider by table name can then find it under D_ExportacaoIGEFELog.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExportacaoIGEFELog", schemaTable)
        End If
    End Sub
#End Region
#Region " Query Accessor"
    ''' <summary>
    ''' Returns a query over this table using the shared schema, which Schema builds first if
    ''' needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' A new Query is built on every call, so conditions added to one query are not carried
        ' into the next.
        Return New Query(Schema)
    End Function
#End Region

#Region " Props "

    ''' <summary>
    ''' Each serialized property uses an XML attribute named after its column. The HasValue
    ''' properties are excluded, so only these column values appear in the output.
    ''' </summary>
    <XmlAttribute("PK_ExportacaoIGEFELog")>
    Public Property PK_ExportacaoIGEFELog() As Integer
        Get
            ' The value is read with no NULL fallback, because the key column is declared
            ' non-nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_ExportacaoIGEFELog)
        End Get
        Set(ByVal value As Integer)
            ' Setting the key does not by itself make Save update an existing row. Update also
            ' clears IsNew before saving.
            SetColumnValue(Columns.PK_ExportacaoIGEFELog, value)
        End Set
    End Property

    <XmlAttribute("FK_ExportacaoIGEFE")>
    Public Property FK_ExportacaoIGEFE() As Integer
        Get
            ' A NULL FK_ExportacaoIGEFE reads as 0. A stored 0 reads the same, so use
            ' FK_ExportacaoIGEFEHasValue to tell them apart.
            Dim m_Value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ExportacaoIGEFE)
            ' Worked example: a row with FK_ExportacaoIGEFE NULL leaves m_Value empty, and the
            ' property returns 0. A row holding 42 returns 42.
            If Not m_Value.HasValue Then
                Return 0
            Else
                Return m_Value.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter takes a plain Integer, so this property can never write NULL. Only
            ' setting FK_ExportacaoIGEFEHasValue to False can.
            SetColumnValue(Columns.FK_ExportacaoIGEFE, value)
        End Set
    End Property

    ''' <summary>
    ''' Kept out of XML. The serialized form carries only the defaulted value (0, False or
    ''' 1900-01-01), so whether a column was NULL is not written and does not survive a round trip.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ExportacaoIGEFEHasValue() As Boolean
        Get
            ' True whenever the column holds any number, 0 included. It is False only for NULL.
            Return Not GetColumnValue(Of Integer?)(Columns.FK_ExportacaoIGEFE) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ExportacaoIGEFE)
            ' False clears the column to NULL. True stores 0 only when it is NULL and keeps any
            ' existing number.
            If Not value Then
                ' Passing Nothing through the Object argument stores NULL, not the Integer default
                ' of 0.
                SetColumnValue(Columns.FK_ExportacaoIGEFE, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Example: if the column is NULL, setting HasValue to True stores 0. If it already
                ' holds 42, nothing is written and it stays 42. The And test reduces to the
                ' HasValue check, because value is already True in this branch.
                SetColumnValue(Columns.FK_ExportacaoIGEFE, CInt(0))
            End If
        End Set
    End Property

    <XmlAttribute("VersaoSoftware")>
    Public Property VersaoSoftware() As String
        Get
            ' Strings get no fallback. Whatever GetColumnValue returns for a NULL column is passed
            ' back as is, unlike the Integer, Date and Boolean properties.
            Return GetColumnValue(Of String)(Columns.VersaoSoftware)
        End Get
        Set(ByVal value As String)
            ' There is no trimming or length check. Text longer than the 50 characters declared in
            ' the schema is passed on unchanged.
            SetColumnValue(Columns.VersaoSoftware, value)
        End Set
    End Property

    ''' <summary>
    ''' Byte arrays in an XmlAttribute are written by XmlSerializer as base64 text, so the whole
    ''' stored file appears inside the attribute.
    ''' </summary>
    <XmlAttribute("RelatorioErros")>
    Public Property RelatorioErros() As Byte()
        Get
            ' A NULL column gives whatever GetColumnValue returns for Byte(). No empty-array
            ' fallback is applied.
            Return GetColumnValue(Of Byte())(Columns.RelatorioErros)
        End Get
        Set(ByVal value As Byte())
            ' The column is nullable, so assigning Nothing clears the stored report.
            SetColumnValue(Columns.RelatorioErros, value)
        End Set
    End Property

    <XmlAttribute("Ficheiro")>
    Public Property Ficheiro() As Byte()
        Get
            ' Ficheiro holds the exported file's bytes. Serialized, it gets the same base64
            ' attribute treatment as RelatorioErros.
            Return GetColumnValue(Of Byte())(Columns.Ficheiro)
        End Get
        Set(ByVal value As Byte())
            ' Nothing ties these bytes to NomeFicheiro, so each must be set on its own.
            SetColumnValue(Columns.Ficheiro, value)
        End Set
    End Property

    <XmlAttribute("NomeFicheiro")>
    Public Property NomeFicheiro() As String
        Get
            ' The name is stored apart from the file content. Changing it does not touch Ficheiro.
            Return GetColumnValue(Of String)(Columns.NomeFicheiro)
        End Get
        Set(ByVal value As String)
            ' This column is limited to 50 characters in the schema, which this setter does not
            ' enforce.
            SetColumnValue(Columns.NomeFicheiro, value)
        End Set
    End Property

    <XmlAttribute("EnderecoIP")>
    Public Property EnderecoIP() As String
        Get
            ' Returned as stored, with no NULL substitution, like the other String properties.
            Return GetColumnValue(Of String)(Columns.EnderecoIP)
        End Get
        Set(ByVal value As String)
            ' No format check is made. Any string up to the column's size is stored as given.
            SetColumnValue(Columns.EnderecoIP, value)
        End Set
    End Property

    <XmlAttribute("Utilizador")>
    Public Property Utilizador() As String
        Get
            ' Like the other text properties, this reads NULL straight through.
            Return GetColumnValue(Of String)(Columns.Utilizador)
        End Get
        Set(ByVal value As String)
            ' The column allows up to 255 characters.
            SetColumnValue(Columns.Utilizador, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")>
    Public Property CreatedOn() As Date
        Get
            ' A NULL CreatedOn reads as 1900-01-01. A stored 1900-01-01 reads the same, so only
            ' CreatedOnHasValue tells the two apart.
            Return If(GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Date?)(Columns.CreatedOn))
        End Get
        Set(ByVal value As Date)
            ' The setter takes a non-nullable Date, so it cannot clear CreatedOn. Passing
            ' 1900-01-01 stores a real date that then reads exactly like NULL.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' True for any stored date, 1900-01-01 included. False only when the column is NULL.
            Return Not GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            ' False clears the column to NULL.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Example: if CreatedOn is NULL, setting CreatedOnHasValue to True stores
                ' 1900-01-01. CreatedOn reads the same as before, and only the HasValue answer
                ' changes to True.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")>
    Public Property CreatedBy() As String
        Get
            ' The column allows up to 250 characters and has no fallback for NULL.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            ' Stored as given. A value set here goes to the database as written on the next save.
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")>
    Public Property ModifiedOn() As Date
        Get
            ' A NULL ModifiedOn reads as 1900-01-01; ModifiedOnHasValue distinguishes it from a
            ' stored date.
            Return If(GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Date?)(Columns.ModifiedOn))
        End Get
        Set(ByVal value As Date)
            ' Always stores a date. Only ModifiedOnHasValue set to False can return the column to
            ' NULL.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            ' True for any stored date, including the 1900-01-01 that NULL reads as.
            Return Not GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not value Then
                ' Clearing makes ModifiedOn read 1900-01-01 again while ModifiedOnHasValue reads
                ' False.
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' This runs only when the column is NULL, so an existing modification date is
                ' never overwritten with 1900-01-01.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")>
    Public Property ModifiedBy() As String
        Get
            ' Text of up to 250 characters, returned without NULL substitution.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            ' Whatever string is set here is what the next save writes to ModifiedBy.
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")>
    Public Property DeletedOn() As Date
        Get
            ' A NULL DeletedOn reads as 1900-01-01, the same as a stored 1900-01-01; test
            ' DeletedOnHasValue to know whether a deletion date was recorded.
            Return If(GetColumnValue(Of Date?)(Columns.DeletedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Date?)(Columns.DeletedOn))
        End Get
        Set(ByVal value As Date)
            ' Like the other Date setters, this always writes a value. A NULL DeletedOn is
            ' reachable only through DeletedOnHasValue.
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            ' Tells a recorded deletion date apart from the 1900-01-01 that a NULL reads as.
            Return Not GetColumnValue(Of Date?)(Columns.DeletedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
            If Not value Then
                ' Example: if DeletedOn holds a date and DeletedOnHasValue is set to False, the
                ' column becomes NULL. DeletedOn then reads 1900-01-01 and DeletedOnHasValue reads
                ' False.
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' 1900-01-01 is written only into a NULL column. An existing deletion date is
                ' kept.
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")>
    Public Property DeletedBy() As String
        Get
            ' Text of up to 250 characters, with no NULL substitution.
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            ' Stored as given, with no link to DeletedOn. Either can be set without the other.
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

    <XmlAttribute("EnviouFicheiro")>
    Public Property EnviouFicheiro() As Boolean
        Get
            ' A NULL flag reads as False, indistinguishable from a stored False except through
            ' EnviouFicheiroHasValue.
            Return If(GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro))
        End Get
        Set(ByVal value As Boolean)
            ' A plain Boolean setter, so NULL can be restored only through EnviouFicheiroHasValue.
            SetColumnValue(Columns.EnviouFicheiro, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EnviouFicheiroHasValue() As Boolean
        Get
            ' True for both a stored True and a stored False.
            Return Not GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro)
            ' False clears the flag to NULL. True stores False only when it is NULL, so an
            ' existing True is not overwritten.
            If Not value Then
                ' Clearing leaves EnviouFicheiro reading False and EnviouFicheiroHasValue reading
                ' False.
                SetColumnValue(Columns.EnviouFicheiro, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Example: if the column is NULL, HasValue set to True stores False. If it already
                ' holds True, nothing is written.
                SetColumnValue(Columns.EnviouFicheiro, False)
            End If
        End Set
    End Property

    <XmlAttribute("EnvioComSucesso")>
    Public Property EnvioComSucesso() As Boolean
        Get
            ' A NULL EnvioComSucesso reads as False, the same as a recorded failure;
            ' EnvioComSucessoHasValue shows whether an outcome was stored.
            Return If(GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso))
        End Get
        Set(ByVal value As Boolean)
            ' Stores True or False only. Writing it has no effect on EnviouFicheiro.
            SetColumnValue(Columns.EnvioComSucesso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EnvioComSucessoHasValue() As Boolean
        Get
            ' Without this, a NULL outcome and a recorded failure both read as False.
            Return Not GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso)
            If Not value Then
                ' Setting HasValue to False returns the outcome to NULL, and EnvioComSucesso then
                ' reads False.
                SetColumnValue(Columns.EnvioComSucesso, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' This writes False only into a NULL column, so a recorded success is kept.
                SetColumnValue(Columns.EnvioComSucesso, False)
            End If
        End Set
    End Property

    <XmlAttribute("RelatorioEnvioFicheiro")>
    Public Property RelatorioEnvioFicheiro() As String
        Get
            ' Text report with no declared length limit, returned as stored with no NULL
            ' substitution.
            Return GetColumnValue(Of String)(Columns.RelatorioEnvioFicheiro)
        End Get
        Set(ByVal value As String)
            ' Stored as given. Nothing here relates this text to the RelatorioErros bytes.
            SetColumnValue(Columns.RelatorioEnvioFicheiro, value)
        End Set
    End Property

    <XmlAttribute("BalanceteAnalitico")>
    Public Property BalanceteAnalitico() As Boolean
        Get
            ' The report flags from here on all read NULL as False and pair with a HasValue
            ' property that behaves like EnviouFicheiroHasValue.
            Return If(GetColumnValue(Of Boolean?)(Columns.BalanceteAnalitico) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.BalanceteAnalitico))
        End Get
        Set(ByVal value As Boolean)
            ' Each report flag setter stores True or False only. The report flags are independent,
            ' so any subset can be marked.
            SetColumnValue(Columns.BalanceteAnalitico, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property BalanceteAnaliticoHasValue() As Boolean
        Get
            ' True for a stored True or a stored False. False only for NULL.
            Return Not GetColumnValue(Of Boolean?)(Columns.BalanceteAnalitico) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.BalanceteAnalitico)
            If Not value Then
                ' Returns BalanceteAnalitico to NULL. The property then reads False.
                SetColumnValue(Columns.BalanceteAnalitico, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Only a NULL column is filled with False. A stored True is left alone.
                SetColumnValue(Columns.BalanceteAnalitico, False)
            End If
        End Set
    End Property

    <XmlAttribute("BalanceteFinanceiro")>
    Public Property BalanceteFinanceiro() As Boolean
        Get
            ' NULL reads as False here as well.
            Return If(GetColumnValue(Of Boolean?)(Columns.BalanceteFinanceiro) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.BalanceteFinanceiro))
        End Get
        Set(ByVal value As Boolean)
            ' Writes True or False, never NULL.
            SetColumnValue(Columns.BalanceteFinanceiro, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property BalanceteFinanceiroHasValue() As Boolean
        Get
            ' Separates a stored False from a NULL for BalanceteFinanceiro.
            Return Not GetColumnValue(Of Boolean?)(Columns.BalanceteFinanceiro) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.BalanceteFinanceiro)
            If Not value Then
                ' Clears the flag to NULL.
                SetColumnValue(Columns.BalanceteFinanceiro, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Fills a NULL with False and leaves a stored value unchanged.
                SetColumnValue(Columns.BalanceteFinanceiro, False)
            End If
        End Set
    End Property

    <XmlAttribute("BalanceteOrcamental")>
    Public Property BalanceteOrcamental() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.BalanceteOrcamental) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.BalanceteOrcamental))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.BalanceteOrcamental, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property BalanceteOrcamentalHasValue() As Boolean
        Get
            ' True whenever BalanceteOrcamental holds True or False.
            Return Not GetColumnValue(Of Boolean?)(Columns.BalanceteOrcamental) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.BalanceteOrcamental)
            If Not value Then
                SetColumnValue(Columns.BalanceteOrcamental, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Writes False only when the column was NULL.
                SetColumnValue(Columns.BalanceteOrcamental, False)
            End If
        End Set
    End Property

    <XmlAttribute("FundosDisponiveis")>
    Public Property FundosDisponiveis() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.FundosDisponiveis) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.FundosDisponiveis))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.FundosDisponiveis, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FundosDisponiveisHasValue() As Boolean
        Get
            ' Tells a stored FundosDisponiveis False from NULL.
            Return Not GetColumnValue(Of Boolean?)(Columns.FundosDisponiveis) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.FundosDisponiveis)
            If Not value Then
                ' Clears the flag to NULL.
                SetColumnValue(Columns.FundosDisponiveis, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                SetColumnValue(Columns.FundosDisponiveis, False)
            End If
        End Set
    End Property

    <XmlAttribute("Guias")>
    Public Property Guias() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.Guias) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.Guias))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Guias, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property GuiasHasValue() As Boolean
        Get
            ' True whenever Guias holds a stored value.
            Return Not GetColumnValue(Of Boolean?)(Columns.Guias) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.Guias)
            If Not value Then
                SetColumnValue(Columns.Guias, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Writes False only into a NULL column.
                SetColumnValue(Columns.Guias, False)
            End If
        End Set
    End Property

    <XmlAttribute("Movimentos")>
    Public Property Movimentos() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.Movimentos) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.Movimentos))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Movimentos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MovimentosHasValue() As Boolean
        Get
            ' Tells a stored Movimentos False from NULL.
            Return Not GetColumnValue(Of Boolean?)(Columns.Movimentos) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.Movimentos)
            If Not value Then
                ' Clears the flag to NULL.
                SetColumnValue(Columns.Movimentos, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                SetColumnValue(Columns.Movimentos, False)
            End If
        End Set
    End Property

    <XmlAttribute("Obrigacoes")>
    Public Property Obrigacoes() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.Obrigacoes) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.Obrigacoes))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Obrigacoes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ObrigacoesHasValue() As Boolean
        Get
            ' True whenever Obrigacoes holds a stored value.
            Return Not GetColumnValue(Of Boolean?)(Columns.Obrigacoes) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.Obrigacoes)
            If Not value Then
                SetColumnValue(Columns.Obrigacoes, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Writes False only into a NULL column.
                SetColumnValue(Columns.Obrigacoes, False)
            End If
        End Set
    End Property

    <XmlAttribute("PagamentosAtraso")>
    Public Property PagamentosAtraso() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.PagamentosAtraso) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.PagamentosAtraso))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.PagamentosAtraso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PagamentosAtrasoHasValue() As Boolean
        Get
            ' Tells a stored PagamentosAtraso False from NULL.
            Return Not GetColumnValue(Of Boolean?)(Columns.PagamentosAtraso) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.PagamentosAtraso)
            If Not value Then
                ' Clears the flag to NULL.
                SetColumnValue(Columns.PagamentosAtraso, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                SetColumnValue(Columns.PagamentosAtraso, False)
            End If
        End Set
    End Property

    <XmlAttribute("ReceitaLiquida")>
    Public Property ReceitaLiquida() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.ReceitaLiquida) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.ReceitaLiquida))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.ReceitaLiquida, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ReceitaLiquidaHasValue() As Boolean
        Get
            ' True whenever ReceitaLiquida holds a stored value.
            Return Not GetColumnValue(Of Boolean?)(Columns.ReceitaLiquida) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.ReceitaLiquida)
            If Not value Then
                SetColumnValue(Columns.ReceitaLiquida, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Writes False only into a NULL column.
                SetColumnValue(Columns.ReceitaLiquida, False)
            End If
        End Set
    End Property

    <XmlAttribute("ReqFundosMaterial")>
    Public Property ReqFundosMaterial() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.ReqFundosMaterial) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.ReqFundosMaterial))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.ReqFundosMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ReqFundosMaterialHasValue() As Boolean
        Get
            ' Tells a stored ReqFundosMaterial False from NULL.
            Return Not GetColumnValue(Of Boolean?)(Columns.ReqFundosMaterial) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.ReqFundosMaterial)
            If Not value Then
                ' Clears the flag to NULL.
                SetColumnValue(Columns.ReqFundosMaterial, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                SetColumnValue(Columns.ReqFundosMaterial, False)
            End If
        End Set
    End Property

    <XmlAttribute("ReqFundosPessoal")>
    Public Property ReqFundosPessoal() As Boolean
        Get
            ' NULL reads as False.
            Return If(GetColumnValue(Of Boolean?)(Columns.ReqFundosPessoal) Is Nothing, False, GetColumnValue(Of Boolean?)(Columns.ReqFundosPessoal))
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.ReqFundosPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ReqFundosPessoalHasValue() As Boolean
        Get
            ' ReqFundosPessoalHasValue, the last HasValue property, works the same way as the
            ' others. It is True for any stored value.
            Return Not GetColumnValue(Of Boolean?)(Columns.ReqFundosPessoal) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim m_Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.ReqFundosPessoal)
            If Not value Then
                SetColumnValue(Columns.ReqFundosPessoal, Nothing)
            ElseIf value And Not m_Value.HasValue Then
                ' Writes False only into a NULL column, the same as every Boolean HasValue setter.
                SetColumnValue(Columns.ReqFundosPessoal, False)
            End If
        End Set
    End Property


#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Inserts one row from the given values. PK_ExportacaoIGEFELog is not an argument because the
    ''' column is auto-increment and the database assigns it.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_ExportacaoIGEFE As Integer, ByVal varVersaoSoftware As String, ByVal varRelatorioErros As Byte(), ByVal varFicheiro As Byte(), ByVal varNomeFicheiro As String, ByVal varEnderecoIP As String, ByVal varUtilizador As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String, ByVal varEnviouFicheiro As Boolean, ByVal varEnvioComSucesso As Boolean, ByVal varRelatorioEnvioFicheiro As String, ByVal varBalanceteAnalitico As Boolean, ByVal varBalanceteFinanceiro As Boolean, ByVal varBalanceteOrcamental As Boolean, ByVal varFundosDisponiveis As Boolean, ByVal varGuias As Boolean, ByVal varMovimentos As Boolean, ByVal varObrigacoes As Boolean, ByVal varPagamentosAtraso As Boolean, ByVal varReceitaLiquida As Boolean, ByVal varReqFundosMaterial As Boolean, ByVal varReqFundosPessoal As Boolean)
        ' The parameterless constructor applies the schema defaults and marks the item new, so
        ' Save below inserts.
        Dim item As New D_ExportacaoIGEFELog()

        ' The Integer setter always stores a number, so FK_ExportacaoIGEFE is written as 0 rather
        ' than NULL when 0 is passed.
        item.FK_ExportacaoIGEFE = varFK_ExportacaoIGEFE

        ' Text arguments pass straight through the setters. Nothing passed here is trimmed or
        ' checked against the schema lengths.
        item.VersaoSoftware = varVersaoSoftware

        ' Nothing here stores NULL for the error report, since the setter stores whatever array it
        ' is given.
        item.RelatorioErros = varRelatorioErros

        ' The exported file's bytes are assigned as given. No size check is made, and the column
        ' has no declared limit.
        item.Ficheiro = varFicheiro

        item.NomeFicheiro = varNomeFicheiro

        item.EnderecoIP = varEnderecoIP

        ' Utilizador is taken from the argument. It is set separately from the user name that Save
        ' receives at the end.
        item.Utilizador = varUtilizador

        ' The date is stored even if it is 1900-01-01, which later reads the same as a NULL
        ' CreatedOn.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        ' ModifiedOn is taken from the caller, like CreatedOn. Insert computes no dates itself.
        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' The Date setters always store a value. Rows written by Insert or Update therefore never
        ' have a NULL CreatedOn, ModifiedOn or DeletedOn. To leave one NULL, set DeletedOnHasValue
        ' (or the matching property) to False on an instance and save that instead.
        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The Boolean setters also always store True or False. Flags written through these helpers
        ' are never NULL.
        item.EnviouFicheiro = varEnviouFicheiro

        ' The sent flag and the success flag are set independently of each other.
        item.EnvioComSucesso = varEnvioComSucesso

        item.RelatorioEnvioFicheiro = varRelatorioEnvioFicheiro

        ' The eleven report flags are set one per argument, in schema order. Each is stored as
        ' True or False.
        item.BalanceteAnalitico = varBalanceteAnalitico

        item.BalanceteFinanceiro = varBalanceteFinanceiro

        item.BalanceteOrcamental = varBalanceteOrcamental

        item.FundosDisponiveis = varFundosDisponiveis

        item.Guias = varGuias

        item.Movimentos = varMovimentos

        item.Obrigacoes = varObrigacoes

        item.PagamentosAtraso = varPagamentosAtraso

        item.ReceitaLiquida = varReceitaLiquida

        item.ReqFundosMaterial = varReqFundosMaterial

        ' This is the last column set. By this point every column except the auto-increment key
        ' has been given a value.
        item.ReqFundosPessoal = varReqFundosPessoal

        ' Save records a user name. It comes from the web request when one is running, otherwise
        ' from the thread principal, so this helper can also be called outside a request.
        If System.Web.HttpContext.Current IsNot Nothing Then
            ' The name comes from the authenticated identity of the current web request.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' With no web request, the name is taken from whatever principal the calling thread
            ' carries.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPK_ExportacaoIGEFELog As Integer, ByVal varFK_ExportacaoIGEFE As Integer, ByVal varVersaoSoftware As String, ByVal varRelatorioErros As Byte(), ByVal varFicheiro As Byte(), ByVal varNomeFicheiro As String, ByVal varEnderecoIP As String, ByVal varUtilizador As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String, ByVal varEnviouFicheiro As Boolean, ByVal varEnvioComSucesso As Boolean, ByVal varRelatorioEnvioFicheiro As String, ByVal varBalanceteAnalitico As Boolean, ByVal varBalanceteFinanceiro As Boolean, ByVal varBalanceteOrcamental As Boolean, ByVal varFundosDisponiveis As Boolean, ByVal varGuias As Boolean, ByVal varMovimentos As Boolean, ByVal varObrigacoes As Boolean, ByVal varPagamentosAtraso As Boolean, ByVal varReceitaLiquida As Boolean, ByVal varReqFundosMaterial As Boolean, ByVal varReqFundosPessoal As Boolean)
        ' A fresh instance is built rather than loaded, so nothing from the stored row reaches it.
        Dim item As New D_ExportacaoIGEFELog()

        ' The key is the only argument that selects the row. All the other arguments overwrite
        ' that row's columns.
        item.PK_ExportacaoIGEFELog = varPK_ExportacaoIGEFELog

        ' As in Insert, 0 is stored as a number here, never as NULL.
        item.FK_ExportacaoIGEFE = varFK_ExportacaoIGEFE

        item.VersaoSoftware = varVersaoSoftware

        ' An argument of Nothing here replaces the stored error report.
        item.RelatorioErros = varRelatorioErros

        ' The file bytes are replaced as a whole with this argument.
        item.Ficheiro = varFicheiro

        item.NomeFicheiro = varNomeFicheiro

        item.EnderecoIP = varEnderecoIP

        item.Utilizador = varUtilizador

        ' Passing the stored CreatedOn back unchanged keeps the original creation date. Any other
        ' value overwrites it.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' DeletedOn is overwritten with the argument, so a row whose DeletedOn was NULL ends up
        ' holding a date after this call.
        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Each Boolean flag is rewritten, so a flag that was NULL becomes True or False.
        item.EnviouFicheiro = varEnviouFicheiro

        item.EnvioComSucesso = varEnvioComSucesso

        item.RelatorioEnvioFicheiro = varRelatorioEnvioFicheiro

        ' All eleven report flags are written from their arguments, including flags the caller may
        ' not mean to change.
        item.BalanceteAnalitico = varBalanceteAnalitico

        item.BalanceteFinanceiro = varBalanceteFinanceiro

        item.BalanceteOrcamental = varBalanceteOrcamental

        item.FundosDisponiveis = varFundosDisponiveis

        item.Guias = varGuias

        item.Movimentos = varMovimentos

        item.Obrigacoes = varObrigacoes

        item.PagamentosAtraso = varPagamentosAtraso

        item.ReceitaLiquida = varReceitaLiquida

        item.ReqFundosMaterial = varReqFundosMaterial

        ' At this point the instance holds a full set of column values, keyed by
        ' PK_ExportacaoIGEFELog, ready for the update.
        item.ReqFundosPessoal = varReqFundosPessoal

        ' The parameterless constructor marked this fresh instance as new. Clearing IsNew makes
        ' Save update the row matching PK_ExportacaoIGEFELog instead of inserting one. The
        ' existing row is never read first: every column is set from its argument, so a caller
        ' must pass the current values of fields it does not mean to change.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            ' The user name is chosen the same way as in Insert: from the web request if one is
            ' running, otherwise from the thread principal.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' This is reached when there is no HttpContext, such as when Update is called outside
            ' a web request.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Columns Struct"
    ''' <summary>
    ''' Each accessor goes through Schema, so calling one before any instance exists still builds
    ''' the table first.
    ''' </summary>
    Public Shared ReadOnly Property PK_ExportacaoIGEFELogColumn() As TableSchema.TableColumn
        Get
            ' These accessors pick columns by position, so they depend on the order of the Add
            ' calls in GetTableSchema. Index 0 is whatever was added first. Inserting or moving an
            ' Add there shifts every index below it. For example, adding a column after
            ' FK_ExportacaoIGEFE makes Schema.Columns(2) return that column instead of
            ' VersaoSoftware.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ExportacaoIGEFEColumn() As TableSchema.TableColumn
        Get
            ' Index 1 is FK_ExportacaoIGEFE, the second Add.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property VersaoSoftwareColumn() As TableSchema.TableColumn
        Get
            ' Index 2 is VersaoSoftware.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property RelatorioErrosColumn() As TableSchema.TableColumn
        Get
            ' Index 3 is RelatorioErros, the first Binary column.
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FicheiroColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is Ficheiro.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is NomeFicheiro.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
        Get
            ' Index 6 is EnderecoIP.
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property UtilizadorColumn() As TableSchema.TableColumn
        Get
            ' Index 7 is Utilizador.
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 8 is CreatedOn, the first of the six audit columns.
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            ' Index 9 is CreatedBy.
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 10 is ModifiedOn.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Index 11 is ModifiedBy.
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 12 is DeletedOn.
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 13 is DeletedBy, the last audit column.
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property EnviouFicheiroColumn() As TableSchema.TableColumn
        Get
            ' Index 14 is EnviouFicheiro, the first Boolean column.
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property EnvioComSucessoColumn() As TableSchema.TableColumn
        Get
            ' Index 15 is EnvioComSucesso.
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property RelatorioEnvioFicheiroColumn() As TableSchema.TableColumn
        Get
            ' Index 16 is RelatorioEnvioFicheiro, the only text column among the flags.
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property BalanceteAnaliticoColumn() As TableSchema.TableColumn
        Get
            ' Index 17 is BalanceteAnalitico, the first of the eleven report flags.
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property BalanceteFinanceiroColumn() As TableSchema.TableColumn
        Get
            ' Index 18 is BalanceteFinanceiro.
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property BalanceteOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Index 19 is BalanceteOrcamental.
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property FundosDisponiveisColumn() As TableSchema.TableColumn
        Get
            ' Index 20 is FundosDisponiveis.
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property GuiasColumn() As TableSchema.TableColumn
        Get
            ' Index 21 is Guias.
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property MovimentosColumn() As TableSchema.TableColumn
        Get
            ' Index 22 is Movimentos.
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ObrigacoesColumn() As TableSchema.TableColumn
        Get
            ' Index 23 is Obrigacoes.
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property PagamentosAtrasoColumn() As TableSchema.TableColumn
        Get
            ' Index 24 is PagamentosAtraso.
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property ReceitaLiquidaColumn() As TableSchema.TableColumn
        Get
            ' Index 25 is ReceitaLiquida.
            Return Schema.Columns(25)
        End Get
    End Property

    Public Shared ReadOnly Property ReqFundosMaterialColumn() As TableSchema.TableColumn
        Get
            ' Index 26 is ReqFundosMaterial.
            Return Schema.Columns(26)
        End Get
    End Property

    Public Shared ReadOnly Property ReqFundosPessoalColumn() As TableSchema.TableColumn
        Get
            ' Index 27 is ReqFundosPessoal, the 28th and last column. A larger index would be out
            ' of range for this schema.
            Return Schema.Columns(27)
        End Get
    End Property

#End Region
#Region " Columns Struct"
    ''' <summary>
    ''' Column names as strings for SetColumnValue, GetColumnValue and queries. Each value must
    ''' match the ColumnName given in GetTableSchema exactly, or lookups by name will not find the
    ''' column.
    ''' </summary>
    Public Structure Columns

        Public x As Integer

        ''' <summary>
        ''' Declared in the same order as the columns in the schema, so the positional accessors
        ''' above can be checked against this list.
        ''' </summary>
        Public Shared PK_ExportacaoIGEFELog As String = "PK_ExportacaoIGEFELog"
        ''' <summary>
        ''' Each value here is a column name, and every property reads and writes through it.
        ''' Changing one string redirects that property to whatever column carries the new name.
        ''' </summary>
        Public Shared FK_ExportacaoIGEFE As String = "FK_ExportacaoIGEFE"
        Public Shared VersaoSoftware As String = "VersaoSoftware"
        Public Shared RelatorioErros As String = "RelatorioErros"
        Public Shared Ficheiro As String = "Ficheiro"
        Public Shared NomeFicheiro As String = "NomeFicheiro"
        Public Shared EnderecoIP As String = "EnderecoIP"
        ''' <summary>
        ''' Utilizador is a column name in its own right. It is not the user name passed to Save.
        ''' </summary>
        Public Shared Utilizador As String = "Utilizador"
        ''' <summary>
        ''' CreatedOn through DeletedBy name the six audit columns in schema order.
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        ''' <summary>
        ''' EnviouFicheiro and EnvioComSucesso name the two send-outcome flags.
        ''' </summary>
        Public Shared EnviouFicheiro As String = "EnviouFicheiro"
        Public Shared EnvioComSucesso As String = "EnvioComSucesso"
        Public Shared RelatorioEnvioFicheiro As String = "RelatorioEnvioFicheiro"
        ''' <summary>
        ''' The eleven report-flag names run from here to ReqFundosPessoal, in the same order as
        ''' their Add calls.
        ''' </summary>
        Public Shared BalanceteAnalitico As String = "BalanceteAnalitico"
        Public Shared BalanceteFinanceiro As String = "BalanceteFinanceiro"
        Public Shared BalanceteOrcamental As String = "BalanceteOrcamental"
        Public Shared FundosDisponiveis As String = "FundosDisponiveis"
        Public Shared Guias As String = "Guias"
        Public Shared Movimentos As String = "Movimentos"
        Public Shared Obrigacoes As String = "Obrigacoes"
        Public Shared PagamentosAtraso As String = "PagamentosAtraso"
        Public Shared ReceitaLiquida As String = "ReceitaLiquida"
        Public Shared ReqFundosMaterial As String = "ReqFundosMaterial"
        ''' <summary>
        ''' ReqFundosPessoal is the last name, matching index 27 and the 28th column added.
        ''' </summary>
        Public Shared ReqFundosPessoal As String = "ReqFundosPessoal"

    End Structure
#End Region
End Class
End Namespace
