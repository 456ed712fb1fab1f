' Stands in for the generated SubSonic record of table dbo.M_Encargo, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_Encargo, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_Encargo
    Inherits SubSonic.ActiveRecord(Of M_Encargo)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Default constructor for a record that is not yet in the table: it builds the shared schema
    ''' if needed, applies column defaults through SetDefaults, and then calls MarkNew. Use it when
    ''' creating a row from scratch.
    ''' </summary>
    Public Sub New()
        ' SetSQLProps comes first because every later step works on columns that GetTableSchema
        ' creates: SetDefaults, MarkNew, and any GetColumnValue or SetColumnValue call.
        SetSQLProps()
        ' Defaults are applied before MarkNew. Values that callers assign afterwards through the
        ' properties overwrite these defaults.
        InitSetDefaults()
        ' MarkNew comes after the defaults, so the finished instance is flagged as new in the
        ' ActiveRecord base.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor for a new record that lets the caller choose the default strategy. True runs
    ''' ForceDefaults instead of SetDefaults. False runs neither, so the record starts with no
    ''' defaults applied.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The schema is needed here as well, because ForceDefaults and MarkNew both act on this
        ' table's columns.
        SetSQLProps()
        ' Only one default routine runs per instance. This constructor never calls
        ' InitSetDefaults, so SetDefaults and ForceDefaults are not combined.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' Both branches end here, so the record is marked new whether or not ForceDefaults ran.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Private wrapper around SetDefaults. It gives the three constructors that use ordinary
    ''' defaults a single shared step, while the Boolean constructor takes its own path.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Constructor that reads an existing row through its primary key, the only IsPrimaryKey
    ''' column, PK_Encargo. For example, New M_Encargo(42) asks LoadByKey for the row whose
    ''' PK_Encargo is 42. Unlike the first two constructors, it never calls MarkNew; the record's
    ''' state after loading is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        ' Defaults are applied before the load, so each column that LoadByKey fills overwrites its
        ' default value.
        InitSetDefaults()
        ' keyID is typed Object and is passed through unchanged. The same constructor therefore
        ' accepts an Integer key or a boxed value, and LoadByKey decides how to match it.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Constructor that loads by an arbitrary column. Pass a name from the Columns structure, such
    ''' as New M_Encargo(Columns.NumeroFatura, "F-100"), so that the string matches a ColumnName
    ''' declared in GetTableSchema. Like the key constructor, it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        ' SetDefaults runs before LoadByParam, in the same order as the key constructor, so loaded
        ' values take precedence over defaults.
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Single entry point for schema setup, shared by every constructor and by the Schema property.
    ''' It only forwards to GetTableSchema, whose IsSchemaInitialized guard makes repeated calls
    ''' return at once.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Shared accessor for the table description. It builds the schema on first use, so static
    ''' helpers such as PK_EncargoColumn work even before any M_Encargo instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' BaseSchema stays Nothing until GetTableSchema assigns it, which is the last step of
            ' its body. The first read of Schema therefore triggers the build and later reads skip
            ' it.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' After the check, BaseSchema holds the 53-column table built once by GetTableSchema.
            ' Every ...Column accessor indexes into this object.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table once. The ...Column properties below read Schema.Columns by
    ''' position, so the order of the Columns.Add calls must match them.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Guard that makes the body run only while the schema has not been initialised. Later
        ' calls from constructors or from Schema fall straight through without rebuilding the
        ' columns or registering them again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_Encargo", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The column collection starts empty. Each Columns.Add below appends one entry, so a
            ' column's position in Schema.Columns equals the order of its Add call, from 0 for
            ' PK_Encargo to 52 for ClassifGuiaExtraOrcamental.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' The dbo schema name qualifies the table, so generated SQL targets dbo.M_Encargo
            ' rather than a table of the same name in another schema.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_Encargo As New TableSchema.TableColumn(schemaTable)
            ' PK_Encargo is the only column with IsPrimaryKey set to True and the only one with
            ' IsNullable set to False. LoadByKey in the key constructor matches against it.
            colvarPK_Encargo.ColumnName = "PK_Encargo"
            colvarPK_Encargo.DataType = DbType.Int32
            ' MaxLength 0 is used for every non-text column: Int32, Double, DateTime and Boolean.
            ' Only the AnsiString columns carry a positive length (50, 100, 255 or 500).
            colvarPK_Encargo.MaxLength = 0
            ' AutoIncrement marks the key as generated by the database. The insert leaves it for
            ' the database to fill, and callers do not supply it.
            colvarPK_Encargo.AutoIncrement = True
            colvarPK_Encargo.IsNullable = False
            colvarPK_Encargo.IsPrimaryKey = True
            colvarPK_Encargo.IsForeignKey = False
            colvarPK_Encargo.IsReadOnly = False
            ' First Add, so position 0. PK_EncargoColumn reads Schema.Columns(0) and relies on
            ' this being the first call.
            schemaTable.Columns.Add(colvarPK_Encargo)

            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            ' FK_Escola is an Int32 column that allows NULL. Its property pair (FK_Escola and
            ' FK_EscolaHasValue) maps NULL to 0 on read.
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            ' IsForeignKey is False here and on every other column whose name begins with FK_ or
            ' Fk_, so this schema records no relation to another table for any of them.
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            ' Position 1, read by FK_EscolaColumn.
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            ' AnoEconomico is a nullable Int32 at position 2. A NULL year and a year of 0 both
            ' read back as 0 through the AnoEconomico property.
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            ' Position 2. Inserting any column above this call would shift AnoEconomicoColumn and
            ' every accessor after it by one.
            schemaTable.Columns.Add(colvarAnoEconomico)

            Dim colvarNumeroRequisicao As New TableSchema.TableColumn(schemaTable)
            ' NumeroRequisicao is stored as Int32, while its sibling CodigoRequisicao is text. The
            ' two are independent columns, and nothing here keeps them in step.
            colvarNumeroRequisicao.ColumnName = "NumeroRequisicao"
            colvarNumeroRequisicao.DataType = DbType.Int32
            colvarNumeroRequisicao.MaxLength = 0
            colvarNumeroRequisicao.AutoIncrement = False
            colvarNumeroRequisicao.IsNullable = True
            colvarNumeroRequisicao.IsPrimaryKey = False
            colvarNumeroRequisicao.IsForeignKey = False
            colvarNumeroRequisicao.IsReadOnly = False
            ' Position 3, read by NumeroRequisicaoColumn.
            schemaTable.Columns.Add(colvarNumeroRequisicao)

            Dim colvarCodigoRequisicao As New TableSchema.TableColumn(schemaTable)
            colvarCodigoRequisicao.ColumnName = "CodigoRequisicao"
            ' AnsiString is DbType's variable-length non-Unicode text type. The declared MaxLength
            ' is 100, and the column sits at position 4.
            colvarCodigoRequisicao.DataType = DbType.AnsiString
            colvarCodigoRequisicao.MaxLength = 100
            colvarCodigoRequisicao.AutoIncrement = False
            colvarCodigoRequisicao.IsNullable = True
            colvarCodigoRequisicao.IsPrimaryKey = False
            colvarCodigoRequisicao.IsForeignKey = False
            colvarCodigoRequisicao.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoRequisicao)

            Dim colvarNumeroRDF As New TableSchema.TableColumn(schemaTable)
            ' NumeroRDF is a nullable Int32 at position 5, paired with the text column CodigoRDF
            ' at position 6.
            colvarNumeroRDF.ColumnName = "NumeroRDF"
            colvarNumeroRDF.DataType = DbType.Int32
            colvarNumeroRDF.MaxLength = 0
            colvarNumeroRDF.AutoIncrement = False
            colvarNumeroRDF.IsNullable = True
            colvarNumeroRDF.IsPrimaryKey = False
            colvarNumeroRDF.IsForeignKey = False
            colvarNumeroRDF.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRDF)

            Dim colvarCodigoRDF As New TableSchema.TableColumn(schemaTable)
            colvarCodigoRDF.ColumnName = "CodigoRDF"
            ' CodigoRDF is AnsiString with MaxLength 100, matching CodigoRequisicao. Its property
            ' has no HasValue companion.
            colvarCodigoRDF.DataType = DbType.AnsiString
            colvarCodigoRDF.MaxLength = 100
            colvarCodigoRDF.AutoIncrement = False
            colvarCodigoRDF.IsNullable = True
            colvarCodigoRDF.IsPrimaryKey = False
            colvarCodigoRDF.IsForeignKey = False
            colvarCodigoRDF.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoRDF)

            Dim colvarDataRequisicao As New TableSchema.TableColumn(schemaTable)
            colvarDataRequisicao.ColumnName = "DataRequisicao"
            ' DataRequisicao is the first DateTime column, at position 7. Its property returns 1
            ' January 1900 when the column is NULL.
            colvarDataRequisicao.DataType = DbType.DateTime
            colvarDataRequisicao.MaxLength = 0
            colvarDataRequisicao.AutoIncrement = False
            colvarDataRequisicao.IsNullable = True
            colvarDataRequisicao.IsPrimaryKey = False
            colvarDataRequisicao.IsForeignKey = False
            colvarDataRequisicao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataRequisicao)

            Dim colvarDataRDF As New TableSchema.TableColumn(schemaTable)
            ' DataRDF is a DateTime at position 8. Like every DateTime column here, it is
            ' nullable.
            colvarDataRDF.ColumnName = "DataRDF"
            colvarDataRDF.DataType = DbType.DateTime
            colvarDataRDF.MaxLength = 0
            colvarDataRDF.AutoIncrement = False
            colvarDataRDF.IsNullable = True
            colvarDataRDF.IsPrimaryKey = False
            colvarDataRDF.IsForeignKey = False
            colvarDataRDF.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataRDF)

            Dim colvarFK_Fornecedor As New TableSchema.TableColumn(schemaTable)
            ' FK_Fornecedor is a nullable Int32 at position 9. It is not declared as a foreign key
            ' in this schema.
            colvarFK_Fornecedor.ColumnName = "FK_Fornecedor"
            colvarFK_Fornecedor.DataType = DbType.Int32
            colvarFK_Fornecedor.MaxLength = 0
            colvarFK_Fornecedor.AutoIncrement = False
            colvarFK_Fornecedor.IsNullable = True
            colvarFK_Fornecedor.IsPrimaryKey = False
            colvarFK_Fornecedor.IsForeignKey = False
            colvarFK_Fornecedor.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Fornecedor)

            Dim colvarFK_Folio As New TableSchema.TableColumn(schemaTable)
            ' FK_Folio is a nullable Int32 at position 10.
            colvarFK_Folio.ColumnName = "FK_Folio"
            colvarFK_Folio.DataType = DbType.Int32
            colvarFK_Folio.MaxLength = 0
            colvarFK_Folio.AutoIncrement = False
            colvarFK_Folio.IsNullable = True
            colvarFK_Folio.IsPrimaryKey = False
            colvarFK_Folio.IsForeignKey = False
            colvarFK_Folio.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Folio)

            Dim colvarFK_ClassificacaoEconomica As New TableSchema.TableColumn(schemaTable)
            ' FK_ClassificacaoEconomica is a nullable Int32 at position 11.
            colvarFK_ClassificacaoEconomica.ColumnName = "FK_ClassificacaoEconomica"
            colvarFK_ClassificacaoEconomica.DataType = DbType.Int32
            colvarFK_ClassificacaoEconomica.MaxLength = 0
            colvarFK_ClassificacaoEconomica.AutoIncrement = False
            colvarFK_ClassificacaoEconomica.IsNullable = True
            colvarFK_ClassificacaoEconomica.IsPrimaryKey = False
            colvarFK_ClassificacaoEconomica.IsForeignKey = False
            colvarFK_ClassificacaoEconomica.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_ClassificacaoEconomica)

            Dim colvarFK_FolhaCofre As New TableSchema.TableColumn(schemaTable)
            ' FK_FolhaCofre is a nullable Int32 at position 12.
            colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFK_FolhaCofre.DataType = DbType.Int32
            colvarFK_FolhaCofre.MaxLength = 0
            colvarFK_FolhaCofre.AutoIncrement = False
            colvarFK_FolhaCofre.IsNullable = True
            colvarFK_FolhaCofre.IsPrimaryKey = False
            colvarFK_FolhaCofre.IsForeignKey = False
            colvarFK_FolhaCofre.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_FolhaCofre)

            Dim colvarNumeroFatura As New TableSchema.TableColumn(schemaTable)
            colvarNumeroFatura.ColumnName = "NumeroFatura"
            ' Although its name starts with Numero, NumeroFatura is AnsiString with MaxLength 100,
            ' unlike the Int32 NumeroRequisicao. A value such as "0012" keeps its leading zeros.
            colvarNumeroFatura.DataType = DbType.AnsiString
            colvarNumeroFatura.MaxLength = 100
            colvarNumeroFatura.AutoIncrement = False
            colvarNumeroFatura.IsNullable = True
            colvarNumeroFatura.IsPrimaryKey = False
            colvarNumeroFatura.IsForeignKey = False
            colvarNumeroFatura.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroFatura)

            Dim colvarDataFatura As New TableSchema.TableColumn(schemaTable)
            colvarDataFatura.ColumnName = "DataFatura"
            ' DataFatura is a nullable DateTime at position 14.
            colvarDataFatura.DataType = DbType.DateTime
            colvarDataFatura.MaxLength = 0
            colvarDataFatura.AutoIncrement = False
            colvarDataFatura.IsNullable = True
            colvarDataFatura.IsPrimaryKey = False
            colvarDataFatura.IsForeignKey = False
            colvarDataFatura.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataFatura)

            Dim colvarDataPagamento As New TableSchema.TableColumn(schemaTable)
            colvarDataPagamento.ColumnName = "DataPagamento"
            ' DataPagamento is a nullable DateTime at position 15.
            colvarDataPagamento.DataType = DbType.DateTime
            colvarDataPagamento.MaxLength = 0
            colvarDataPagamento.AutoIncrement = False
            colvarDataPagamento.IsNullable = True
            colvarDataPagamento.IsPrimaryKey = False
            colvarDataPagamento.IsForeignKey = False
            colvarDataPagamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataPagamento)

            Dim colvarFK_TipoPagamento As New TableSchema.TableColumn(schemaTable)
            colvarFK_TipoPagamento.ColumnName = "FK_TipoPagamento"
            ' FK_TipoPagamento is a nullable Int32 at position 16.
            colvarFK_TipoPagamento.DataType = DbType.Int32
            colvarFK_TipoPagamento.MaxLength = 0
            colvarFK_TipoPagamento.AutoIncrement = False
            colvarFK_TipoPagamento.IsNullable = True
            colvarFK_TipoPagamento.IsPrimaryKey = False
            colvarFK_TipoPagamento.IsForeignKey = False
            colvarFK_TipoPagamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_TipoPagamento)

            Dim colvarValorTotalSemIva As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalSemIva.ColumnName = "ValorTotalSemIva"
            ' The money columns use DbType.Double, a binary floating-point type. Sums such as 0.1
            ' + 0.2 give 0.30000000000000004, so comparisons of these totals need a tolerance
            ' rather than exact equality.
            colvarValorTotalSemIva.DataType = DbType.Double
            colvarValorTotalSemIva.MaxLength = 0
            colvarValorTotalSemIva.AutoIncrement = False
            colvarValorTotalSemIva.IsNullable = True
            colvarValorTotalSemIva.IsPrimaryKey = False
            colvarValorTotalSemIva.IsForeignKey = False
            colvarValorTotalSemIva.IsReadOnly = False
            ' Position 17, read by ValorTotalSemIvaColumn.
            schemaTable.Columns.Add(colvarValorTotalSemIva)

            Dim colvarValorTotalIva As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalIva.ColumnName = "ValorTotalIva"
            ' ValorTotalIva is a nullable Double at position 18.
            colvarValorTotalIva.DataType = DbType.Double
            colvarValorTotalIva.MaxLength = 0
            colvarValorTotalIva.AutoIncrement = False
            colvarValorTotalIva.IsNullable = True
            colvarValorTotalIva.IsPrimaryKey = False
            colvarValorTotalIva.IsForeignKey = False
            colvarValorTotalIva.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorTotalIva)

            Dim colvarValorTotalComIva As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalComIva.ColumnName = "ValorTotalComIva"
            ' ValorTotalComIva is a stored column at position 19. Nothing in this class derives it
            ' from ValorTotalSemIva and ValorTotalIva; all three are set independently.
            colvarValorTotalComIva.DataType = DbType.Double
            colvarValorTotalComIva.MaxLength = 0
            colvarValorTotalComIva.AutoIncrement = False
            colvarValorTotalComIva.IsNullable = True
            colvarValorTotalComIva.IsPrimaryKey = False
            colvarValorTotalComIva.IsForeignKey = False
            colvarValorTotalComIva.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorTotalComIva)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn is a nullable DateTime at position 20. Its property reads 1 January 1900
            ' when NULL.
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
            ' CreatedBy is AnsiString with MaxLength 50, shorter than the 100-length code columns,
            ' at position 21.
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            ' ModifiedOn is a nullable DateTime at position 22.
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
            ' ModifiedBy is AnsiString with MaxLength 50, at position 23.
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarFK_EncargoSASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_EncargoSASE.ColumnName = "FK_EncargoSASE"
            ' FK_EncargoSASE is a nullable Int32 at position 24.
            colvarFK_EncargoSASE.DataType = DbType.Int32
            colvarFK_EncargoSASE.MaxLength = 0
            colvarFK_EncargoSASE.AutoIncrement = False
            colvarFK_EncargoSASE.IsNullable = True
            colvarFK_EncargoSASE.IsPrimaryKey = False
            colvarFK_EncargoSASE.IsForeignKey = False
            colvarFK_EncargoSASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_EncargoSASE)

            Dim colvarNumAutorizacao As New TableSchema.TableColumn(schemaTable)
            colvarNumAutorizacao.ColumnName = "NumAutorizacao"
            ' NumAutorizacao is Int32, whereas NumAutorizacaoGuiaExtraOrcamental at position 51 is
            ' 255-length text. The two are separate columns.
            colvarNumAutorizacao.DataType = DbType.Int32
            colvarNumAutorizacao.MaxLength = 0
            colvarNumAutorizacao.AutoIncrement = False
            colvarNumAutorizacao.IsNullable = True
            colvarNumAutorizacao.IsPrimaryKey = False
            colvarNumAutorizacao.IsForeignKey = False
            colvarNumAutorizacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumAutorizacao)

            Dim colvarNumExtraO As New TableSchema.TableColumn(schemaTable)
            colvarNumExtraO.ColumnName = "NumExtraO"
            ' NumExtraO is a nullable Int32 at position 26. The name is used exactly as spelled in
            ' ColumnName, in the property and in Columns.
            colvarNumExtraO.DataType = DbType.Int32
            colvarNumExtraO.MaxLength = 0
            colvarNumExtraO.AutoIncrement = False
            colvarNumExtraO.IsNullable = True
            colvarNumExtraO.IsPrimaryKey = False
            colvarNumExtraO.IsForeignKey = False
            colvarNumExtraO.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumExtraO)

            Dim colvarNumeroCompromisso As New TableSchema.TableColumn(schemaTable)
            colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
            ' NumeroCompromisso is a nullable Int32 at position 27, paired with DataCompromisso at
            ' position 28.
            colvarNumeroCompromisso.DataType = DbType.Int32
            colvarNumeroCompromisso.MaxLength = 0
            colvarNumeroCompromisso.AutoIncrement = False
            colvarNumeroCompromisso.IsNullable = True
            colvarNumeroCompromisso.IsPrimaryKey = False
            colvarNumeroCompromisso.IsForeignKey = False
            colvarNumeroCompromisso.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroCompromisso)

            Dim colvarDataCompromisso As New TableSchema.TableColumn(schemaTable)
            colvarDataCompromisso.ColumnName = "DataCompromisso"
            ' DataCompromisso is a nullable DateTime at position 28.
            colvarDataCompromisso.DataType = DbType.DateTime
            colvarDataCompromisso.MaxLength = 0
            colvarDataCompromisso.AutoIncrement = False
            colvarDataCompromisso.IsNullable = True
            colvarDataCompromisso.IsPrimaryKey = False
            colvarDataCompromisso.IsForeignKey = False
            colvarDataCompromisso.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataCompromisso)

            Dim colvarFK_Aluno As New TableSchema.TableColumn(schemaTable)
            colvarFK_Aluno.ColumnName = "FK_Aluno"
            ' FK_Aluno is a nullable Int32 at position 29.
            colvarFK_Aluno.DataType = DbType.Int32
            colvarFK_Aluno.MaxLength = 0
            colvarFK_Aluno.AutoIncrement = False
            colvarFK_Aluno.IsNullable = True
            colvarFK_Aluno.IsPrimaryKey = False
            colvarFK_Aluno.IsForeignKey = False
            colvarFK_Aluno.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Aluno)

            Dim colvarFK_Pessoal As New TableSchema.TableColumn(schemaTable)
            colvarFK_Pessoal.ColumnName = "FK_Pessoal"
            ' FK_Pessoal is a nullable Int32 at position 30.
            colvarFK_Pessoal.DataType = DbType.Int32
            colvarFK_Pessoal.MaxLength = 0
            colvarFK_Pessoal.AutoIncrement = False
            colvarFK_Pessoal.IsNullable = True
            colvarFK_Pessoal.IsPrimaryKey = False
            colvarFK_Pessoal.IsForeignKey = False
            colvarFK_Pessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Pessoal)

            Dim colvarValorTotalSemIvaInicial As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalSemIvaInicial.ColumnName = "ValorTotalSemIvaInicial"
            ' The three ...Inicial money columns at positions 31 to 33 are stored separately from
            ' ValorTotalSemIva, ValorTotalIva and ValorTotalComIva at positions 17 to 19. Writing
            ' one set does not change the other.
            colvarValorTotalSemIvaInicial.DataType = DbType.Double
            colvarValorTotalSemIvaInicial.MaxLength = 0
            colvarValorTotalSemIvaInicial.AutoIncrement = False
            colvarValorTotalSemIvaInicial.IsNullable = True
            colvarValorTotalSemIvaInicial.IsPrimaryKey = False
            colvarValorTotalSemIvaInicial.IsForeignKey = False
            colvarValorTotalSemIvaInicial.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorTotalSemIvaInicial)

            Dim colvarValorTotalIvaInicial As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalIvaInicial.ColumnName = "ValorTotalIvaInicial"
            ' ValorTotalIvaInicial is a nullable Double at position 32.
            colvarValorTotalIvaInicial.DataType = DbType.Double
            colvarValorTotalIvaInicial.MaxLength = 0
            colvarValorTotalIvaInicial.AutoIncrement = False
            colvarValorTotalIvaInicial.IsNullable = True
            colvarValorTotalIvaInicial.IsPrimaryKey = False
            colvarValorTotalIvaInicial.IsForeignKey = False
            colvarValorTotalIvaInicial.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorTotalIvaInicial)

            Dim colvarValorTotalComIvaInicial As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalComIvaInicial.ColumnName = "ValorTotalComIvaInicial"
            ' ValorTotalComIvaInicial is a nullable Double at position 33.
            colvarValorTotalComIvaInicial.DataType = DbType.Double
            colvarValorTotalComIvaInicial.MaxLength = 0
            colvarValorTotalComIvaInicial.AutoIncrement = False
            colvarValorTotalComIvaInicial.IsNullable = True
            colvarValorTotalComIvaInicial.IsPrimaryKey = False
            colvarValorTotalComIvaInicial.IsForeignKey = False
            colvarValorTotalComIvaInicial.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorTotalComIvaInicial)

            Dim colvarDataAutorizacaoPagam As New TableSchema.TableColumn(schemaTable)
            colvarDataAutorizacaoPagam.ColumnName = "DataAutorizacaoPagam"
            ' DataAutorizacaoPagam is a nullable DateTime at position 34.
            colvarDataAutorizacaoPagam.DataType = DbType.DateTime
            colvarDataAutorizacaoPagam.MaxLength = 0
            colvarDataAutorizacaoPagam.AutoIncrement = False
            colvarDataAutorizacaoPagam.IsNullable = True
            colvarDataAutorizacaoPagam.IsPrimaryKey = False
            colvarDataAutorizacaoPagam.IsForeignKey = False
            colvarDataAutorizacaoPagam.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataAutorizacaoPagam)

            Dim colvarObservacoesEncargo As New TableSchema.TableColumn(schemaTable)
            colvarObservacoesEncargo.ColumnName = "ObservacoesEncargo"
            colvarObservacoesEncargo.DataType = DbType.AnsiString
            ' At MaxLength 500, ObservacoesEncargo is the longest text column. It sits at position
            ' 35.
            colvarObservacoesEncargo.MaxLength = 500
            colvarObservacoesEncargo.AutoIncrement = False
            colvarObservacoesEncargo.IsNullable = True
            colvarObservacoesEncargo.IsPrimaryKey = False
            colvarObservacoesEncargo.IsForeignKey = False
            colvarObservacoesEncargo.IsReadOnly = False
            schemaTable.Columns.Add(colvarObservacoesEncargo)

            Dim colvarExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarExtraOrcamental.ColumnName = "ExtraOrcamental"
            ' ExtraOrcamental is the only Boolean column, at position 36. Its property reads False
            ' both for NULL and for a stored False.
            colvarExtraOrcamental.DataType = DbType.Boolean
            colvarExtraOrcamental.MaxLength = 0
            colvarExtraOrcamental.AutoIncrement = False
            colvarExtraOrcamental.IsNullable = True
            colvarExtraOrcamental.IsPrimaryKey = False
            colvarExtraOrcamental.IsForeignKey = False
            colvarExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarExtraOrcamental)

            Dim colvarNumeroGuiaExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarNumeroGuiaExtraOrcamental.ColumnName = "NumeroGuiaExtraOrcamental"
            colvarNumeroGuiaExtraOrcamental.DataType = DbType.AnsiString
            ' NumeroGuiaExtraOrcamental is text with MaxLength 50, at position 37.
            colvarNumeroGuiaExtraOrcamental.MaxLength = 50
            colvarNumeroGuiaExtraOrcamental.AutoIncrement = False
            colvarNumeroGuiaExtraOrcamental.IsNullable = True
            colvarNumeroGuiaExtraOrcamental.IsPrimaryKey = False
            colvarNumeroGuiaExtraOrcamental.IsForeignKey = False
            colvarNumeroGuiaExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroGuiaExtraOrcamental)

            Dim colvarDUCGuiaExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarDUCGuiaExtraOrcamental.ColumnName = "DUCGuiaExtraOrcamental"
            colvarDUCGuiaExtraOrcamental.DataType = DbType.AnsiString
            ' DUCGuiaExtraOrcamental is text with MaxLength 100, at position 38.
            colvarDUCGuiaExtraOrcamental.MaxLength = 100
            colvarDUCGuiaExtraOrcamental.AutoIncrement = False
            colvarDUCGuiaExtraOrcamental.IsNullable = True
            colvarDUCGuiaExtraOrcamental.IsPrimaryKey = False
            colvarDUCGuiaExtraOrcamental.IsForeignKey = False
            colvarDUCGuiaExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarDUCGuiaExtraOrcamental)

            Dim colvarFK_EncargoEstornado As New TableSchema.TableColumn(schemaTable)
            colvarFK_EncargoEstornado.ColumnName = "FK_EncargoEstornado"
            ' FK_EncargoEstornado is a nullable Int32 at position 39.
            colvarFK_EncargoEstornado.DataType = DbType.Int32
            colvarFK_EncargoEstornado.MaxLength = 0
            colvarFK_EncargoEstornado.AutoIncrement = False
            colvarFK_EncargoEstornado.IsNullable = True
            colvarFK_EncargoEstornado.IsPrimaryKey = False
            colvarFK_EncargoEstornado.IsForeignKey = False
            colvarFK_EncargoEstornado.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_EncargoEstornado)

            Dim colvarFK_EncargoSaseEstornado As New TableSchema.TableColumn(schemaTable)
            colvarFK_EncargoSaseEstornado.ColumnName = "FK_EncargoSaseEstornado"
            ' FK_EncargoSaseEstornado is a nullable Int32 at position 40. Its casing differs from
            ' FK_EncargoSASE at position 24, and each name is used exactly as written.
            colvarFK_EncargoSaseEstornado.DataType = DbType.Int32
            colvarFK_EncargoSaseEstornado.MaxLength = 0
            colvarFK_EncargoSaseEstornado.AutoIncrement = False
            colvarFK_EncargoSaseEstornado.IsNullable = True
            colvarFK_EncargoSaseEstornado.IsPrimaryKey = False
            colvarFK_EncargoSaseEstornado.IsForeignKey = False
            colvarFK_EncargoSaseEstornado.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_EncargoSaseEstornado)

            Dim colvarFk_Cliente As New TableSchema.TableColumn(schemaTable)
            ' Fk_Cliente has a lowercase k. The ColumnName, the property and the Columns field all
            ' spell it this way, so a lookup under "FK_Cliente" would not match this string.
            colvarFk_Cliente.ColumnName = "Fk_Cliente"
            colvarFk_Cliente.DataType = DbType.Int32
            colvarFk_Cliente.MaxLength = 0
            colvarFk_Cliente.AutoIncrement = False
            colvarFk_Cliente.IsNullable = True
            colvarFk_Cliente.IsPrimaryKey = False
            colvarFk_Cliente.IsForeignKey = False
            colvarFk_Cliente.IsReadOnly = False
            schemaTable.Columns.Add(colvarFk_Cliente)

            Dim colvarNumAtivExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarNumAtivExtraOrcamental.ColumnName = "NumAtivExtraOrcamental"
            ' NumAtivExtraOrcamental is a nullable Int32 at position 42.
            colvarNumAtivExtraOrcamental.DataType = DbType.Int32
            colvarNumAtivExtraOrcamental.MaxLength = 0
            colvarNumAtivExtraOrcamental.AutoIncrement = False
            colvarNumAtivExtraOrcamental.IsNullable = True
            colvarNumAtivExtraOrcamental.IsPrimaryKey = False
            colvarNumAtivExtraOrcamental.IsForeignKey = False
            colvarNumAtivExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumAtivExtraOrcamental)

            Dim colvarFK_RubricaOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarFK_RubricaOrcamental.ColumnName = "FK_RubricaOrcamental"
            ' FK_RubricaOrcamental is a nullable Int32 at position 43.
            colvarFK_RubricaOrcamental.DataType = DbType.Int32
            colvarFK_RubricaOrcamental.MaxLength = 0
            colvarFK_RubricaOrcamental.AutoIncrement = False
            colvarFK_RubricaOrcamental.IsNullable = True
            colvarFK_RubricaOrcamental.IsPrimaryKey = False
            colvarFK_RubricaOrcamental.IsForeignKey = False
            colvarFK_RubricaOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RubricaOrcamental)

            Dim colvarEncargoSimplificadoKey As New TableSchema.TableColumn(schemaTable)
            colvarEncargoSimplificadoKey.ColumnName = "EncargoSimplificadoKey"
            ' From here to the end, every column is AnsiString with MaxLength 255.
            ' EncargoSimplificadoKey is at position 44.
            colvarEncargoSimplificadoKey.DataType = DbType.AnsiString
            colvarEncargoSimplificadoKey.MaxLength = 255
            colvarEncargoSimplificadoKey.AutoIncrement = False
            colvarEncargoSimplificadoKey.IsNullable = True
            colvarEncargoSimplificadoKey.IsPrimaryKey = False
            colvarEncargoSimplificadoKey.IsForeignKey = False
            colvarEncargoSimplificadoKey.IsReadOnly = False
            schemaTable.Columns.Add(colvarEncargoSimplificadoKey)

            Dim colvarFFEntidadeExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' FFEntidadeExtraOrcamental is at position 45.
            colvarFFEntidadeExtraOrcamental.ColumnName = "FFEntidadeExtraOrcamental"
            colvarFFEntidadeExtraOrcamental.DataType = DbType.AnsiString
            colvarFFEntidadeExtraOrcamental.MaxLength = 255
            colvarFFEntidadeExtraOrcamental.AutoIncrement = False
            colvarFFEntidadeExtraOrcamental.IsNullable = True
            colvarFFEntidadeExtraOrcamental.IsPrimaryKey = False
            colvarFFEntidadeExtraOrcamental.IsForeignKey = False
            colvarFFEntidadeExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarFFEntidadeExtraOrcamental)

            Dim colvarTipoGuiaExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' TipoGuiaExtraOrcamental is at position 46.
            colvarTipoGuiaExtraOrcamental.ColumnName = "TipoGuiaExtraOrcamental"
            colvarTipoGuiaExtraOrcamental.DataType = DbType.AnsiString
            colvarTipoGuiaExtraOrcamental.MaxLength = 255
            colvarTipoGuiaExtraOrcamental.AutoIncrement = False
            colvarTipoGuiaExtraOrcamental.IsNullable = True
            colvarTipoGuiaExtraOrcamental.IsPrimaryKey = False
            colvarTipoGuiaExtraOrcamental.IsForeignKey = False
            colvarTipoGuiaExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarTipoGuiaExtraOrcamental)

            Dim colvarNomeEntidadeExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' NomeEntidadeExtraOrcamental is at position 47.
            colvarNomeEntidadeExtraOrcamental.ColumnName = "NomeEntidadeExtraOrcamental"
            colvarNomeEntidadeExtraOrcamental.DataType = DbType.AnsiString
            colvarNomeEntidadeExtraOrcamental.MaxLength = 255
            colvarNomeEntidadeExtraOrcamental.AutoIncrement = False
            colvarNomeEntidadeExtraOrcamental.IsNullable = True
            colvarNomeEntidadeExtraOrcamental.IsPrimaryKey = False
            colvarNomeEntidadeExtraOrcamental.IsForeignKey = False
            colvarNomeEntidadeExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeEntidadeExtraOrcamental)

            Dim colvarNIFEntidadeExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' NIFEntidadeExtraOrcamental is text, not a number, at position 48.
            colvarNIFEntidadeExtraOrcamental.ColumnName = "NIFEntidadeExtraOrcamental"
            colvarNIFEntidadeExtraOrcamental.DataType = DbType.AnsiString
            colvarNIFEntidadeExtraOrcamental.MaxLength = 255
            colvarNIFEntidadeExtraOrcamental.AutoIncrement = False
            colvarNIFEntidadeExtraOrcamental.IsNullable = True
            colvarNIFEntidadeExtraOrcamental.IsPrimaryKey = False
            colvarNIFEntidadeExtraOrcamental.IsForeignKey = False
            colvarNIFEntidadeExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarNIFEntidadeExtraOrcamental)

            Dim colvarMoradaEntidadeExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' MoradaEntidadeExtraOrcamental is at position 49.
            colvarMoradaEntidadeExtraOrcamental.ColumnName = "MoradaEntidadeExtraOrcamental"
            colvarMoradaEntidadeExtraOrcamental.DataType = DbType.AnsiString
            colvarMoradaEntidadeExtraOrcamental.MaxLength = 255
            colvarMoradaEntidadeExtraOrcamental.AutoIncrement = False
            colvarMoradaEntidadeExtraOrcamental.IsNullable = True
            colvarMoradaEntidadeExtraOrcamental.IsPrimaryKey = False
            colvarMoradaEntidadeExtraOrcamental.IsForeignKey = False
            colvarMoradaEntidadeExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarMoradaEntidadeExtraOrcamental)

            Dim colvarMotivoEntidadeExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' MotivoEntidadeExtraOrcamental is at position 50.
            colvarMotivoEntidadeExtraOrcamental.ColumnName = "MotivoEntidadeExtraOrcamental"
            colvarMotivoEntidadeExtraOrcamental.DataType = DbType.AnsiString
            colvarMotivoEntidadeExtraOrcamental.MaxLength = 255
            colvarMotivoEntidadeExtraOrcamental.AutoIncrement = False
            colvarMotivoEntidadeExtraOrcamental.IsNullable = True
            colvarMotivoEntidadeExtraOrcamental.IsPrimaryKey = False
            colvarMotivoEntidadeExtraOrcamental.IsForeignKey = False
            colvarMotivoEntidadeExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarMotivoEntidadeExtraOrcamental)

            Dim colvarNumAutorizacaoGuiaExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' NumAutorizacaoGuiaExtraOrcamental is at position 51.
            colvarNumAutorizacaoGuiaExtraOrcamental.ColumnName = "NumAutorizacaoGuiaExtraOrcamental"
            colvarNumAutorizacaoGuiaExtraOrcamental.DataType = DbType.AnsiString
            colvarNumAutorizacaoGuiaExtraOrcamental.MaxLength = 255
            colvarNumAutorizacaoGuiaExtraOrcamental.AutoIncrement = False
            colvarNumAutorizacaoGuiaExtraOrcamental.IsNullable = True
            colvarNumAutorizacaoGuiaExtraOrcamental.IsPrimaryKey = False
            colvarNumAutorizacaoGuiaExtraOrcamental.IsForeignKey = False
            colvarNumAutorizacaoGuiaExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumAutorizacaoGuiaExtraOrcamental)

            Dim colvarClassifGuiaExtraOrcamental As New TableSchema.TableColumn(schemaTable)
            ' ClassifGuiaExtraOrcamental is the last column, at position 52. That makes 53 columns
            ' in all, matching the highest index read by the ...Column accessors.
            colvarClassifGuiaExtraOrcamental.ColumnName = "ClassifGuiaExtraOrcamental"
            colvarClassifGuiaExtraOrcamental.DataType = DbType.AnsiString
            colvarClassifGuiaExtraOrcamental.MaxLength = 255
            colvarClassifGuiaExtraOrcamental.AutoIncrement = False
            colvarClassifGuiaExtraOrcamental.IsNullable = True
            colvarClassifGuiaExtraOrcamental.IsPrimaryKey = False
            colvarClassifGuiaExtraOrcamental.IsForeignKey = False
            colvarClassifGuiaExtraOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarClassifGuiaExtraOrcamental)

            ' BaseSchema is assigned only after all 53 columns are added. From this point the
            ' Schema property stops calling SetSQLProps, because its Nothing check now fails.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Encargo", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Primary-key property, exposed to XmlSerializer as attribute PK_Encargo. It reads
    ''' GetColumnValue(Of Integer) directly, with no Nullable step and no HasValue companion,
    ''' because the column is declared non-nullable.
    ''' </summary>
    <XmlAttribute("PK_Encargo")> _
    Public Property PK_Encargo() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Encargo)
        End Get
        Set(ByVal value As Integer)
            ' PK_Encargo has a public setter even though the column is AutoIncrement. A value
            ' written here goes into the record's column store like any other column.
            SetColumnValue(Columns.PK_Encargo, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable Int32 exposed as a plain Integer. A stored 15 reads as 15; a NULL reads as 0,
    ''' indistinguishable from a stored 0 unless FK_EscolaHasValue is checked. Because
    ''' FK_EscolaHasValue is XmlIgnore, XML serialisation writes a NULL FK_Escola as "0", which
    ''' reads back through the setter as a non-NULL 0.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' The read goes through Integer? so that a NULL column arrives as Nothing instead of
            ' failing the conversion to Integer.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If my_col_value Is Nothing Then
                ' Returning Nothing from an Integer property yields 0, the default of Integer.
                ' This line is what turns NULL into 0.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any Integer written here, including 0, makes the column non-NULL, so
            ' FK_EscolaHasValue reads True afterwards. The only way back to NULL is
            ' FK_EscolaHasValue = False.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML output. It reads True exactly when the column holds a
    ''' non-NULL value; for example, after FK_Escola = 0 it is True, and after a fresh NULL it is
    ''' False.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            ' False always writes NULL, whatever the current value. For example, if FK_Escola
            ' holds 15, setting FK_EscolaHasValue to False stores NULL, and FK_Escola then reads
            ' 0.
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Reached only when True is requested and the column is currently NULL. It stores
                ' 0, so FK_Escola still reads 0 but is now non-NULL. If a value such as 15 is
                ' already present, True changes nothing.
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' AnoEconomico follows the same nullable-Integer pattern as FK_Escola. A year of 2023 reads as
    ''' 2023, while NULL reads as 0, so a filter such as AnoEconomico = 0 also matches rows with no
    ''' year.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If my_col_value Is Nothing Then
                ' NULL becomes 0 here, the Integer default.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Tells a NULL AnoEconomico from a stored 0. It is excluded from XML by XmlIgnore.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If value = False Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Applies only when the year is NULL. It stores 0 and leaves an existing year
                ' untouched.
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumeroRequisicao is a nullable Integer column read as a plain Integer, with NULL mapped to
    ''' 0.
    ''' </summary>
    <XmlAttribute("NumeroRequisicao")> _
    Public Property NumeroRequisicao() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicao)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRequisicao, value)
        End Set
    End Property

    ''' <summary>
    ''' Use this flag before treating NumeroRequisicao = 0 as a real number, because both NULL and 0
    ''' read as 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroRequisicaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRequisicao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicao)
            If value = False Then
                ' Clears NumeroRequisicao to NULL regardless of its current value.
                SetColumnValue(Columns.NumeroRequisicao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRequisicao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text column with no HasValue companion. The getter returns whatever GetColumnValue(Of
    ''' String) yields, without any substitution, so callers test the string itself.
    ''' </summary>
    <XmlAttribute("CodigoRequisicao")> _
    Public Property CodigoRequisicao() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoRequisicao)
        End Get
        Set(ByVal value As String)
            ' The string is passed through unchanged. The schema declares MaxLength 100 for this
            ' column, and nothing in this property shortens longer input.
            SetColumnValue(Columns.CodigoRequisicao, value)
        End Set
    End Property

    ''' <summary>
    ''' NumeroRDF is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroRDF")> _
    Public Property NumeroRDF() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRDF)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRDF, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when NumeroRDF holds a value, including 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroRDFHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRDF).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRDF)
            If value = False Then
                SetColumnValue(Columns.NumeroRDF, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores 0 only if NumeroRDF was NULL, leaving any existing number as it is.
                SetColumnValue(Columns.NumeroRDF, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' CodigoRDF is plain text with no NULL mapping and no HasValue flag. Its schema MaxLength is
    ''' 100.
    ''' </summary>
    <XmlAttribute("CodigoRDF")> _
    Public Property CodigoRDF() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoRDF)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoRDF, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime exposed as a plain DateTime. A NULL reads as 1 January 1900, so a
    ''' comparison such as DataRequisicao &lt; Today is True for a missing date as well; check
    ''' DataRequisicaoHasValue first.
    ''' </summary>
    <XmlAttribute("DataRequisicao")> _
    Public Property DataRequisicao() As DateTime
        Get
            ' Reading through DateTime? lets a NULL arrive as Nothing, which the next check turns
            ' into the 1900 date.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataRequisicao)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataRequisicao, value)
        End Set
    End Property

    ''' <summary>
    ''' The only way to tell a missing DataRequisicao from a real 1 January 1900 is this flag, which
    ''' is XmlIgnore.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataRequisicaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataRequisicao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataRequisicao)
            If value = False Then
                ' False stores NULL, after which DataRequisicao reads 1 January 1900 again.
                SetColumnValue(Columns.DataRequisicao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores the same 1900 date that the getter shows for NULL. DataRequisicao
                ' therefore reads the same before and after; only the stored value and the
                ' HasValue flag change.
                SetColumnValue(Columns.DataRequisicao, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' DataRDF follows the DateTime pattern: NULL reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataRDF")> _
    Public Property DataRDF() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataRDF)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataRDF, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL DataRDF from a real value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataRDFHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataRDF).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataRDF)
            If value = False Then
                SetColumnValue(Columns.DataRDF, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Fills a NULL DataRDF with 1 January 1900 and leaves an existing date alone.
                SetColumnValue(Columns.DataRDF, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_Fornecedor is a nullable Integer in which 0 stands for both NULL and a stored 0.
    ''' </summary>
    <XmlAttribute("FK_Fornecedor")> _
    Public Property FK_Fornecedor() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Fornecedor)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Fornecedor, value)
        End Set
    End Property

    ''' <summary>
    ''' Check this before using FK_Fornecedor as a lookup key, since 0 is returned for NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FornecedorHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Fornecedor).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Fornecedor)
            If value = False Then
                ' Clears FK_Fornecedor to NULL.
                SetColumnValue(Columns.FK_Fornecedor, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Fornecedor, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_Folio is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_Folio")> _
    Public Property FK_Folio() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Folio)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Folio, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when FK_Folio is non-NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolioHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Folio).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Folio)
            If value = False Then
                SetColumnValue(Columns.FK_Folio, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Folio, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_ClassificacaoEconomica is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_ClassificacaoEconomica")> _
    Public Property FK_ClassificacaoEconomica() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ClassificacaoEconomica, value)
        End Set
    End Property

    ''' <summary>
    ''' Separates a NULL FK_ClassificacaoEconomica from a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ClassificacaoEconomicaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)
            If value = False Then
                SetColumnValue(Columns.FK_ClassificacaoEconomica, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_ClassificacaoEconomica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_FolhaCofre is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when FK_FolhaCofre holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_FolhaCofre, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumeroFatura is read and written as a String with no NULL substitution, consistent with its
    ''' AnsiString type in the schema.
    ''' </summary>
    <XmlAttribute("NumeroFatura")> _
    Public Property NumeroFatura() As String
        Get
            Return GetColumnValue(Of String)(Columns.NumeroFatura)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NumeroFatura, value)
        End Set
    End Property

    ''' <summary>
    ''' DataFatura follows the DateTime pattern. If both DataFatura and DataRequisicao are NULL,
    ''' both read 1 January 1900, so DataFatura = DataRequisicao is True even though neither date is
    ''' set.
    ''' </summary>
    <XmlAttribute("DataFatura")> _
    Public Property DataFatura() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataFatura)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataFatura, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for a real DataFatura. It is XmlIgnore, like every HasValue property.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataFaturaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataFatura).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataFatura)
            If value = False Then
                SetColumnValue(Columns.DataFatura, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores 1 January 1900 only when DataFatura was NULL.
                SetColumnValue(Columns.DataFatura, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' DataPagamento follows the DateTime pattern: NULL reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataPagamento")> _
    Public Property DataPagamento() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataPagamento)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataPagamento, value)
        End Set
    End Property

    ''' <summary>
    ''' True once DataPagamento holds any value, including 1 January 1900 written by the setter
    ''' below.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataPagamentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataPagamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataPagamento)
            If value = False Then
                SetColumnValue(Columns.DataPagamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Turns a NULL DataPagamento into a stored 1 January 1900 and leaves an existing
                ' date alone.
                SetColumnValue(Columns.DataPagamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_TipoPagamento is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_TipoPagamento")> _
    Public Property FK_TipoPagamento() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_TipoPagamento)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_TipoPagamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL FK_TipoPagamento from 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_TipoPagamentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_TipoPagamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_TipoPagamento)
            If value = False Then
                SetColumnValue(Columns.FK_TipoPagamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_TipoPagamento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Double exposed as a plain Double. A NULL reads as 0.0, so summing ValorTotalSemIva
    ''' over several records counts NULL rows as 0; for 100.5, NULL and 20 the total is 120.5.
    ''' </summary>
    <XmlAttribute("ValorTotalSemIva")> _
    Public Property ValorTotalSemIva() As Double
        Get
            ' Reading as Double? lets NULL arrive as Nothing rather than failing the conversion.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalSemIva)
            If my_col_value Is Nothing Then
                ' Returning Nothing from a Double property yields 0.0, the Double default.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalSemIva, value)
        End Set
    End Property

    ''' <summary>
    ''' Use this flag to exclude rows with no ValorTotalSemIva from a total or an average, since
    ''' their getter value is 0.0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorTotalSemIvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalSemIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalSemIva)
            If value = False Then
                ' False stores NULL; ValorTotalSemIva then reads 0.0.
                SetColumnValue(Columns.ValorTotalSemIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' The Integer literal 0 is stored for a Double column only when the value was
                ' NULL. Afterwards ValorTotalSemIva reads 0.0 and HasValue reads True.
                SetColumnValue(Columns.ValorTotalSemIva, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValorTotalIva is a nullable Double; a NULL reads as 0.0.
    ''' </summary>
    <XmlAttribute("ValorTotalIva")> _
    Public Property ValorTotalIva() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalIva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalIva, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when ValorTotalIva holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorTotalIvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalIva)
            If value = False Then
                SetColumnValue(Columns.ValorTotalIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorTotalIva, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValorTotalComIva is stored on its own. Setting ValorTotalSemIva to 100 and ValorTotalIva to
    ''' 23 leaves ValorTotalComIva unchanged until it is set to 123 explicitly.
    ''' </summary>
    <XmlAttribute("ValorTotalComIva")> _
    Public Property ValorTotalComIva() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalComIva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalComIva, value)
        End Set
    End Property

    ''' <summary>
    ''' Separates a NULL ValorTotalComIva from a stored 0.0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorTotalComIvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalComIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalComIva)
            If value = False Then
                SetColumnValue(Columns.ValorTotalComIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorTotalComIva, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatedOn follows the DateTime pattern; a NULL reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when CreatedOn is stored.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Fills a NULL CreatedOn with 1 January 1900.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatedBy is text with a schema MaxLength of 50 and no HasValue companion.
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
    ''' ModifiedOn follows the DateTime pattern; a NULL reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when ModifiedOn is stored.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' ModifiedBy is text with a schema MaxLength of 50, passed through unchanged.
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
    ''' FK_EncargoSASE is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_EncargoSASE")> _
    Public Property FK_EncargoSASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_EncargoSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL FK_EncargoSASE from 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoSASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE)
            If value = False Then
                SetColumnValue(Columns.FK_EncargoSASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_EncargoSASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumAutorizacao is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumAutorizacao")> _
    Public Property NumAutorizacao() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumAutorizacao)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when NumAutorizacao holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumAutorizacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumAutorizacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumAutorizacao)
            If value = False Then
                SetColumnValue(Columns.NumAutorizacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumAutorizacao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumExtraO is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumExtraO")> _
    Public Property NumExtraO() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumExtraO)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumExtraO, value)
        End Set
    End Property

    ''' <summary>
    ''' Separates a NULL NumExtraO from a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumExtraOHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumExtraO).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumExtraO)
            If value = False Then
                SetColumnValue(Columns.NumExtraO, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumExtraO, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumeroCompromisso is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroCompromisso")> _
    Public Property NumeroCompromisso() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroCompromisso, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when NumeroCompromisso holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroCompromissoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroCompromisso).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
            If value = False Then
                SetColumnValue(Columns.NumeroCompromisso, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroCompromisso, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' DataCompromisso follows the DateTime pattern; a NULL reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataCompromisso")> _
    Public Property DataCompromisso() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataCompromisso, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL DataCompromisso from a real date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataCompromissoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataCompromisso).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
            If value = False Then
                SetColumnValue(Columns.DataCompromisso, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores 1 January 1900 only when DataCompromisso was NULL.
                SetColumnValue(Columns.DataCompromisso, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_Aluno is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_Aluno")> _
    Public Property FK_Aluno() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Aluno)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Aluno, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when FK_Aluno holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AlunoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Aluno).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Aluno)
            If value = False Then
                SetColumnValue(Columns.FK_Aluno, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Aluno, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_Pessoal is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_Pessoal")> _
    Public Property FK_Pessoal() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Pessoal)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Pessoal, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL FK_Pessoal from 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_PessoalHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Pessoal).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Pessoal)
            If value = False Then
                SetColumnValue(Columns.FK_Pessoal, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Pessoal, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValorTotalSemIvaInicial is a nullable Double kept apart from ValorTotalSemIva. Writing one
    ''' leaves the other as it was, so the pair can hold two different amounts, such as 80 and 100.
    ''' </summary>
    <XmlAttribute("ValorTotalSemIvaInicial")> _
    Public Property ValorTotalSemIvaInicial() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalSemIvaInicial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalSemIvaInicial, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when ValorTotalSemIvaInicial holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorTotalSemIvaInicialHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalSemIvaInicial).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalSemIvaInicial)
            If value = False Then
                SetColumnValue(Columns.ValorTotalSemIvaInicial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorTotalSemIvaInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValorTotalIvaInicial is a nullable Double; a NULL reads as 0.0.
    ''' </summary>
    <XmlAttribute("ValorTotalIvaInicial")> _
    Public Property ValorTotalIvaInicial() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalIvaInicial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalIvaInicial, value)
        End Set
    End Property

    ''' <summary>
    ''' Separates a NULL ValorTotalIvaInicial from 0.0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorTotalIvaInicialHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalIvaInicial).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalIvaInicial)
            If value = False Then
                SetColumnValue(Columns.ValorTotalIvaInicial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorTotalIvaInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValorTotalComIvaInicial is a nullable Double; a NULL reads as 0.0. It is not computed from
    ''' the other ...Inicial columns.
    ''' </summary>
    <XmlAttribute("ValorTotalComIvaInicial")> _
    Public Property ValorTotalComIvaInicial() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalComIvaInicial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalComIvaInicial, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when ValorTotalComIvaInicial holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorTotalComIvaInicialHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalComIvaInicial).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalComIvaInicial)
            If value = False Then
                SetColumnValue(Columns.ValorTotalComIvaInicial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorTotalComIvaInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' DataAutorizacaoPagam follows the DateTime pattern; a NULL reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataAutorizacaoPagam")> _
    Public Property DataAutorizacaoPagam() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagam)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataAutorizacaoPagam, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL DataAutorizacaoPagam from a real date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataAutorizacaoPagamHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagam).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagam)
            If value = False Then
                SetColumnValue(Columns.DataAutorizacaoPagam, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DataAutorizacaoPagam, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObservacoesEncargo is free text, with a schema MaxLength of 500, the largest in the table.
    ''' </summary>
    <XmlAttribute("ObservacoesEncargo")> _
    Public Property ObservacoesEncargo() As String
        Get
            Return GetColumnValue(Of String)(Columns.ObservacoesEncargo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesEncargo, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable Boolean exposed as a plain Boolean. NULL and stored False both read False, so If
    ''' ExtraOrcamental Then skips both. ExtraOrcamentalHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("ExtraOrcamental")> _
    Public Property ExtraOrcamental() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.ExtraOrcamental)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Writing True or False makes the column non-NULL; only ExtraOrcamentalHasValue =
            ' False restores NULL.
            SetColumnValue(Columns.ExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when ExtraOrcamental holds True or False rather than NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ExtraOrcamentalHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.ExtraOrcamental).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.ExtraOrcamental)
            If value = False Then
                SetColumnValue(Columns.ExtraOrcamental, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores False only when the flag was NULL, so ExtraOrcamental still reads False
                ' afterwards. An existing True is kept.
                SetColumnValue(Columns.ExtraOrcamental, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumeroGuiaExtraOrcamental is text with a schema MaxLength of 50, despite the Numero prefix.
    ''' </summary>
    <XmlAttribute("NumeroGuiaExtraOrcamental")> _
    Public Property NumeroGuiaExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.NumeroGuiaExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NumeroGuiaExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' DUCGuiaExtraOrcamental is text with a schema MaxLength of 100.
    ''' </summary>
    <XmlAttribute("DUCGuiaExtraOrcamental")> _
    Public Property DUCGuiaExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.DUCGuiaExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DUCGuiaExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' FK_EncargoEstornado is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_EncargoEstornado")> _
    Public Property FK_EncargoEstornado() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_EncargoEstornado)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_EncargoEstornado, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when FK_EncargoEstornado holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoEstornadoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_EncargoEstornado).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_EncargoEstornado)
            If value = False Then
                SetColumnValue(Columns.FK_EncargoEstornado, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_EncargoEstornado, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_EncargoSaseEstornado is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_EncargoSaseEstornado")> _
    Public Property FK_EncargoSaseEstornado() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_EncargoSaseEstornado)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_EncargoSaseEstornado, value)
        End Set
    End Property

    ''' <summary>
    ''' Distinguishes a NULL FK_EncargoSaseEstornado from 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoSaseEstornadoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_EncargoSaseEstornado).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_EncargoSaseEstornado)
            If value = False Then
                SetColumnValue(Columns.FK_EncargoSaseEstornado, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_EncargoSaseEstornado, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fk_Cliente keeps its lowercase k in the property name, the XML attribute name and the
    ''' Columns field. It is a nullable Integer in which NULL reads as 0.
    ''' </summary>
    <XmlAttribute("Fk_Cliente")> _
    Public Property Fk_Cliente() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Fk_Cliente)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Cliente, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when Fk_Cliente holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_ClienteHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Fk_Cliente).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Fk_Cliente)
            If value = False Then
                SetColumnValue(Columns.Fk_Cliente, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Fk_Cliente, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumAtivExtraOrcamental is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumAtivExtraOrcamental")> _
    Public Property NumAtivExtraOrcamental() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumAtivExtraOrcamental)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumAtivExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' Separates a NULL NumAtivExtraOrcamental from 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumAtivExtraOrcamentalHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumAtivExtraOrcamental).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumAtivExtraOrcamental)
            If value = False Then
                SetColumnValue(Columns.NumAtivExtraOrcamental, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumAtivExtraOrcamental, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FK_RubricaOrcamental is a nullable Integer; a NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_RubricaOrcamental")> _
    Public Property FK_RubricaOrcamental() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RubricaOrcamental)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RubricaOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' True only when FK_RubricaOrcamental holds a value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RubricaOrcamentalHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RubricaOrcamental).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RubricaOrcamental)
            If value = False Then
                SetColumnValue(Columns.FK_RubricaOrcamental, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RubricaOrcamental, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' EncargoSimplificadoKey is text with a schema MaxLength of 255 and no NULL mapping.
    ''' </summary>
    <XmlAttribute("EncargoSimplificadoKey")> _
    Public Property EncargoSimplificadoKey() As String
        Get
            Return GetColumnValue(Of String)(Columns.EncargoSimplificadoKey)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EncargoSimplificadoKey, value)
        End Set
    End Property

    ''' <summary>
    ''' FFEntidadeExtraOrcamental is a 255-length text column, passed through unchanged.
    ''' </summary>
    <XmlAttribute("FFEntidadeExtraOrcamental")> _
    Public Property FFEntidadeExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.FFEntidadeExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.FFEntidadeExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' TipoGuiaExtraOrcamental is a 255-length text column.
    ''' </summary>
    <XmlAttribute("TipoGuiaExtraOrcamental")> _
    Public Property TipoGuiaExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoGuiaExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoGuiaExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' NomeEntidadeExtraOrcamental is a 255-length text column.
    ''' </summary>
    <XmlAttribute("NomeEntidadeExtraOrcamental")> _
    Public Property NomeEntidadeExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeEntidadeExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeEntidadeExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' NIFEntidadeExtraOrcamental is stored as text, so values with leading zeros keep them.
    ''' </summary>
    <XmlAttribute("NIFEntidadeExtraOrcamental")> _
    Public Property NIFEntidadeExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIFEntidadeExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIFEntidadeExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' MoradaEntidadeExtraOrcamental is a 255-length text column.
    ''' </summary>
    <XmlAttribute("MoradaEntidadeExtraOrcamental")> _
    Public Property MoradaEntidadeExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.MoradaEntidadeExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.MoradaEntidadeExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' MotivoEntidadeExtraOrcamental is a 255-length text column.
    ''' </summary>
    <XmlAttribute("MotivoEntidadeExtraOrcamental")> _
    Public Property MotivoEntidadeExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.MotivoEntidadeExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.MotivoEntidadeExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' NumAutorizacaoGuiaExtraOrcamental is text, unlike the Integer NumAutorizacao column.
    ''' </summary>
    <XmlAttribute("NumAutorizacaoGuiaExtraOrcamental")> _
    Public Property NumAutorizacaoGuiaExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.NumAutorizacaoGuiaExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NumAutorizacaoGuiaExtraOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' ClassifGuiaExtraOrcamental is the last property, mapping the column at position 52.
    ''' </summary>
    <XmlAttribute("ClassifGuiaExtraOrcamental")> _
    Public Property ClassifGuiaExtraOrcamental() As String
        Get
            Return GetColumnValue(Of String)(Columns.ClassifGuiaExtraOrcamental)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ClassifGuiaExtraOrcamental, value)
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' These accessors read columns by position, not by name. PK_EncargoColumn returns position 0,
    ''' and going through Schema means the first call builds the schema.
    ''' </summary>
    Public Shared ReadOnly Property PK_EncargoColumn() As TableSchema.TableColumn
        Get
            ' Index 0 matches the first Columns.Add call in GetTableSchema.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            ' Position 1 is FK_Escola. If a column were added between PK_Encargo and FK_Escola,
            ' this would return the new column instead.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            ' Position 2 is AnoEconomico.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRequisicaoColumn() As TableSchema.TableColumn
        Get
            ' Position 3 is NumeroRequisicao.
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoRequisicaoColumn() As TableSchema.TableColumn
        Get
            ' Position 4 is CodigoRequisicao.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRDFColumn() As TableSchema.TableColumn
        Get
            ' Position 5 is NumeroRDF.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoRDFColumn() As TableSchema.TableColumn
        Get
            ' Position 6 is CodigoRDF.
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DataRequisicaoColumn() As TableSchema.TableColumn
        Get
            ' Position 7 is DataRequisicao.
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property DataRDFColumn() As TableSchema.TableColumn
        Get
            ' Position 8 is DataRDF.
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FornecedorColumn() As TableSchema.TableColumn
        Get
            ' Position 9 is FK_Fornecedor.
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolioColumn() As TableSchema.TableColumn
        Get
            ' Position 10 is FK_Folio.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ClassificacaoEconomicaColumn() As TableSchema.TableColumn
        Get
            ' Position 11 is FK_ClassificacaoEconomica.
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
        Get
            ' Position 12 is FK_FolhaCofre.
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroFaturaColumn() As TableSchema.TableColumn
        Get
            ' Position 13 is NumeroFatura.
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
        Get
            ' Position 14 is DataFatura.
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property DataPagamentoColumn() As TableSchema.TableColumn
        Get
            ' Position 15 is DataPagamento.
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property FK_TipoPagamentoColumn() As TableSchema.TableColumn
        Get
            ' Position 16 is FK_TipoPagamento.
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalSemIvaColumn() As TableSchema.TableColumn
        Get
            ' Position 17 is ValorTotalSemIva.
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalIvaColumn() As TableSchema.TableColumn
        Get
            ' Position 18 is ValorTotalIva.
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalComIvaColumn() As TableSchema.TableColumn
        Get
            ' Position 19 is ValorTotalComIva.
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Position 20 is CreatedOn.
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            ' Position 21 is CreatedBy.
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            ' Position 22 is ModifiedOn.
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Position 23 is ModifiedBy.
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoSASEColumn() As TableSchema.TableColumn
        Get
            ' Position 24 is FK_EncargoSASE.
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property NumAutorizacaoColumn() As TableSchema.TableColumn
        Get
            ' Position 25 is NumAutorizacao.
            Return Schema.Columns(25)
        End Get
    End Property

    Public Shared ReadOnly Property NumExtraOColumn() As TableSchema.TableColumn
        Get
            ' Position 26 is NumExtraO.
            Return Schema.Columns(26)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
        Get
            ' Position 27 is NumeroCompromisso.
            Return Schema.Columns(27)
        End Get
    End Property

    Public Shared ReadOnly Property DataCompromissoColumn() As TableSchema.TableColumn
        Get
            ' Position 28 is DataCompromisso.
            Return Schema.Columns(28)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AlunoColumn() As TableSchema.TableColumn
        Get
            ' Position 29 is FK_Aluno.
            Return Schema.Columns(29)
        End Get
    End Property

    Public Shared ReadOnly Property FK_PessoalColumn() As TableSchema.TableColumn
        Get
            ' Position 30 is FK_Pessoal.
            Return Schema.Columns(30)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalSemIvaInicialColumn() As TableSchema.TableColumn
        Get
            ' Position 31 is ValorTotalSemIvaInicial.
            Return Schema.Columns(31)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalIvaInicialColumn() As TableSchema.TableColumn
        Get
            ' Position 32 is ValorTotalIvaInicial.
            Return Schema.Columns(32)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalComIvaInicialColumn() As TableSchema.TableColumn
        Get
            ' Position 33 is ValorTotalComIvaInicial.
            Return Schema.Columns(33)
        End Get
    End Property

    Public Shared ReadOnly Property DataAutorizacaoPagamColumn() As TableSchema.TableColumn
        Get
            ' Position 34 is DataAutorizacaoPagam.
            Return Schema.Columns(34)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesEncargoColumn() As TableSchema.TableColumn
        Get
            ' Position 35 is ObservacoesEncargo.
            Return Schema.Columns(35)
        End Get
    End Property

    Public Shared ReadOnly Property ExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 36 is ExtraOrcamental.
            Return Schema.Columns(36)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroGuiaExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 37 is NumeroGuiaExtraOrcamental.
            Return Schema.Columns(37)
        End Get
    End Property

    Public Shared ReadOnly Property DUCGuiaExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 38 is DUCGuiaExtraOrcamental.
            Return Schema.Columns(38)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoEstornadoColumn() As TableSchema.TableColumn
        Get
            ' Position 39 is FK_EncargoEstornado.
            Return Schema.Columns(39)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoSaseEstornadoColumn() As TableSchema.TableColumn
        Get
            ' Position 40 is FK_EncargoSaseEstornado.
            Return Schema.Columns(40)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_ClienteColumn() As TableSchema.TableColumn
        Get
            ' Position 41 is Fk_Cliente.
            Return Schema.Columns(41)
        End Get
    End Property

    Public Shared ReadOnly Property NumAtivExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 42 is NumAtivExtraOrcamental.
            Return Schema.Columns(42)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RubricaOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 43 is FK_RubricaOrcamental.
            Return Schema.Columns(43)
        End Get
    End Property

    Public Shared ReadOnly Property EncargoSimplificadoKeyColumn() As TableSchema.TableColumn
        Get
            ' Position 44 is EncargoSimplificadoKey.
            Return Schema.Columns(44)
        End Get
    End Property

    Public Shared ReadOnly Property FFEntidadeExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 45 is FFEntidadeExtraOrcamental.
            Return Schema.Columns(45)
        End Get
    End Property

    Public Shared ReadOnly Property TipoGuiaExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 46 is TipoGuiaExtraOrcamental.
            Return Schema.Columns(46)
        End Get
    End Property

    Public Shared ReadOnly Property NomeEntidadeExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 47 is NomeEntidadeExtraOrcamental.
            Return Schema.Columns(47)
        End Get
    End Property

    Public Shared ReadOnly Property NIFEntidadeExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 48 is NIFEntidadeExtraOrcamental.
            Return Schema.Columns(48)
        End Get
    End Property

    Public Shared ReadOnly Property MoradaEntidadeExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 49 is MoradaEntidadeExtraOrcamental.
            Return Schema.Columns(49)
        End Get
    End Property

    Public Shared ReadOnly Property MotivoEntidadeExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 50 is MotivoEntidadeExtraOrcamental.
            Return Schema.Columns(50)
        End Get
    End Property

    Public Shared ReadOnly Property NumAutorizacaoGuiaExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 51 is NumAutorizacaoGuiaExtraOrcamental.
            Return Schema.Columns(51)
        End Get
    End Property

    Public Shared ReadOnly Property ClassifGuiaExtraOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Position 52 is the highest index, ClassifGuiaExtraOrcamental. The schema has 53
            ' columns, so this is the last valid position.
            Return Schema.Columns(52)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Name table used as the key by every GetColumnValue and SetColumnValue call in the
    ''' properties. Each string must equal a ColumnName set in GetTableSchema; for example,
    ''' Columns.DataFatura has to match colvarDataFatura.ColumnName. Pass these fields to the
    ''' column-name constructor as well.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one non-shared member variable. x is the
        ''' only one here; every other field is Shared.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Key column name, used by the PK_Encargo property.
        ''' </summary>
        Public Shared PK_Encargo As String = "PK_Encargo"
        ''' <summary>
        ''' Used by both FK_Escola and FK_EscolaHasValue, so changing this string affects both
        ''' properties.
        ''' </summary>
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared NumeroRequisicao As String = "NumeroRequisicao"
        Public Shared CodigoRequisicao As String = "CodigoRequisicao"
        Public Shared NumeroRDF As String = "NumeroRDF"
        Public Shared CodigoRDF As String = "CodigoRDF"
        ''' <summary>
        ''' Shared by DataRequisicao and DataRequisicaoHasValue.
        ''' </summary>
        Public Shared DataRequisicao As String = "DataRequisicao"
        Public Shared DataRDF As String = "DataRDF"
        Public Shared FK_Fornecedor As String = "FK_Fornecedor"
        Public Shared FK_Folio As String = "FK_Folio"
        Public Shared FK_ClassificacaoEconomica As String = "FK_ClassificacaoEconomica"
        Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
        ''' <summary>
        ''' Names the text column NumeroFatura. It suits the column-name constructor, for example
        ''' New M_Encargo(Columns.NumeroFatura, "F-100").
        ''' </summary>
        Public Shared NumeroFatura As String = "NumeroFatura"
        Public Shared DataFatura As String = "DataFatura"
        Public Shared DataPagamento As String = "DataPagamento"
        Public Shared FK_TipoPagamento As String = "FK_TipoPagamento"
        ''' <summary>
        ''' Each money column has its own name; ValorTotalSemIva and ValorTotalSemIvaInicial are
        ''' separate keys.
        ''' </summary>
        Public Shared ValorTotalSemIva As String = "ValorTotalSemIva"
        Public Shared ValorTotalIva As String = "ValorTotalIva"
        Public Shared ValorTotalComIva As String = "ValorTotalComIva"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_EncargoSASE As String = "FK_EncargoSASE"
        Public Shared NumAutorizacao As String = "NumAutorizacao"
        Public Shared NumExtraO As String = "NumExtraO"
        Public Shared NumeroCompromisso As String = "NumeroCompromisso"
        Public Shared DataCompromisso As String = "DataCompromisso"
        Public Shared FK_Aluno As String = "FK_Aluno"
        Public Shared FK_Pessoal As String = "FK_Pessoal"
        Public Shared ValorTotalSemIvaInicial As String = "ValorTotalSemIvaInicial"
        Public Shared ValorTotalIvaInicial As String = "ValorTotalIvaInicial"
        Public Shared ValorTotalComIvaInicial As String = "ValorTotalComIvaInicial"
        Public Shared DataAutorizacaoPagam As String = "DataAutorizacaoPagam"
        Public Shared ObservacoesEncargo As String = "ObservacoesEncargo"
        ''' <summary>
        ''' Key for the only Boolean column.
        ''' </summary>
        Public Shared ExtraOrcamental As String = "ExtraOrcamental"
        Public Shared NumeroGuiaExtraOrcamental As String = "NumeroGuiaExtraOrcamental"
        Public Shared DUCGuiaExtraOrcamental As String = "DUCGuiaExtraOrcamental"
        Public Shared FK_EncargoEstornado As String = "FK_EncargoEstornado"
        Public Shared FK_EncargoSaseEstornado As String = "FK_EncargoSaseEstornado"
        ''' <summary>
        ''' Keeps the lowercase k to match the ColumnName "Fk_Cliente" in GetTableSchema.
        ''' </summary>
        Public Shared Fk_Cliente As String = "Fk_Cliente"
        Public Shared NumAtivExtraOrcamental As String = "NumAtivExtraOrcamental"
        Public Shared FK_RubricaOrcamental As String = "FK_RubricaOrcamental"
        Public Shared EncargoSimplificadoKey As String = "EncargoSimplificadoKey"
        Public Shared FFEntidadeExtraOrcamental As String = "FFEntidadeExtraOrcamental"
        Public Shared TipoGuiaExtraOrcamental As String = "TipoGuiaExtraOrcamental"
        Public Shared NomeEntidadeExtraOrcamental As String = "NomeEntidadeExtraOrcamental"
        Public Shared NIFEntidadeExtraOrcamental As String = "NIFEntidadeExtraOrcamental"
        Public Shared MoradaEntidadeExtraOrcamental As String = "MoradaEntidadeExtraOrcamental"
        Public Shared MotivoEntidadeExtraOrcamental As String = "MotivoEntidadeExtraOrcamental"
        Public Shared NumAutorizacaoGuiaExtraOrcamental As String = "NumAutorizacaoGuiaExtraOrcamental"
        ''' <summary>
        ''' Last of the 53 names, in the same order as the Columns.Add calls, although the
        ''' properties look columns up by these strings rather than by position.
        ''' </summary>
        Public Shared ClassifGuiaExtraOrcamental As String = "ClassifGuiaExtraOrcamental"
    End Structure
#End Region

End Class
End Namespace
