' Stands in for the generated SubSonic record of table dbo.M_ReceitasNaoCobradas, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_ReceitasNaoCobradas, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_ReceitasNaoCobradas
    Inherits SubSonic.ActiveRecord(Of M_ReceitasNaoCobradas)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Creates a blank record for insertion. The schema must be built before InitSetDefaults runs,
    ''' because defaults are applied against the column list that GetTableSchema registers. MarkNew
    ''' comes last, after defaults are in place, so the instance is treated as a new row rather than
    ''' a loaded one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults takes the column defaults from the database.
    ''' When it is False, no default step runs at all, unlike the parameterless constructor, which
    ''' always calls SetDefaults. In both cases the schema is built first and the record is marked
    ''' new at the end.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' The constructors that want default values share this single call. New(useDatabaseDefaults)
    ''' bypasses it and relies on ForceDefaults or on nothing.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by the primary key, PK_ReceitaNaoCobrada. Defaults are set before the
    ''' load, so the values the load reads replace them. There is no MarkNew call here; whether the
    ''' instance counts as new or loaded is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any single column. columnName should be one of the Columns names, for example
    ''' Columns.NumeroRecebimento with the value 42, because the name is matched against the schema
    ''' built in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' This is Shared so that the Schema property and every constructor can call it without an
    ''' instance. It only delegates to GetTableSchema, which returns at once after the first build.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Builds the schema lazily for shared callers, such as the ...Column accessors, that may run
    ''' before any record has been constructed. Once BaseSchema is set, later reads skip the build
    ''' and return the same table object.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table once. The ...Column properties below read Schema.Columns by
    ''' position, so the order of the Columns.Add calls must match them.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Everything below runs only while IsSchemaInitialized is False. This keeps the column
        ' list from being rebuilt and re-registered on every constructor call.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_ReceitasNaoCobradas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts from an empty collection. The order of the Columns.Add calls that follow
            ' fixes the positions 0 to 32 that the ...Column accessors read.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Qualifies the table name with the dbo owner, so the table is known as
            ' dbo.M_ReceitasNaoCobradas.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_ReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarPK_ReceitaNaoCobrada.ColumnName = "PK_ReceitaNaoCobrada"
            colvarPK_ReceitaNaoCobrada.DataType = DbType.Int32
            colvarPK_ReceitaNaoCobrada.MaxLength = 0
            colvarPK_ReceitaNaoCobrada.AutoIncrement = True
            colvarPK_ReceitaNaoCobrada.IsNullable = False
            colvarPK_ReceitaNaoCobrada.IsPrimaryKey = True
            colvarPK_ReceitaNaoCobrada.IsForeignKey = False
            colvarPK_ReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_ReceitaNaoCobrada)

            ' Position 1. Although the column is named like a reference, IsForeignKey is False
            ' here, as it is for every FK_ column below, so this schema declares no relation to
            ' any other table.
            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            ' Position 2. It is a nullable Int32, and MaxLength stays 0 as it does for every
            ' non-text column in this table.
            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEconomico)

            ' Position 3, a nullable Int32.
            Dim colvarNumeroRecebimento As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRecebimento.ColumnName = "NumeroRecebimento"
            colvarNumeroRecebimento.DataType = DbType.Int32
            colvarNumeroRecebimento.MaxLength = 0
            colvarNumeroRecebimento.AutoIncrement = False
            colvarNumeroRecebimento.IsNullable = True
            colvarNumeroRecebimento.IsPrimaryKey = False
            colvarNumeroRecebimento.IsForeignKey = False
            colvarNumeroRecebimento.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRecebimento)

            ' Position 4. This is the first of the five DateTime columns. Each of them reads back
            ' as 1 January 1900 when it is NULL.
            Dim colvarDataReceita As New TableSchema.TableColumn(schemaTable)
            colvarDataReceita.ColumnName = "DataReceita"
            colvarDataReceita.DataType = DbType.DateTime
            colvarDataReceita.MaxLength = 0
            colvarDataReceita.AutoIncrement = False
            colvarDataReceita.IsNullable = True
            colvarDataReceita.IsPrimaryKey = False
            colvarDataReceita.IsForeignKey = False
            colvarDataReceita.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataReceita)

            ' Position 5. It is an AnsiString, a non-Unicode text column, declared with at most 50
            ' characters. The NIFCliente setter itself does not check the length.
            Dim colvarNIFCliente As New TableSchema.TableColumn(schemaTable)
            colvarNIFCliente.ColumnName = "NIFCliente"
            colvarNIFCliente.DataType = DbType.AnsiString
            colvarNIFCliente.MaxLength = 50
            colvarNIFCliente.AutoIncrement = False
            colvarNIFCliente.IsNullable = True
            colvarNIFCliente.IsPrimaryKey = False
            colvarNIFCliente.IsForeignKey = False
            colvarNIFCliente.IsReadOnly = False
            schemaTable.Columns.Add(colvarNIFCliente)

            ' Position 6, text declared with up to 255 characters.
            Dim colvarNomeCliente As New TableSchema.TableColumn(schemaTable)
            colvarNomeCliente.ColumnName = "NomeCliente"
            colvarNomeCliente.DataType = DbType.AnsiString
            colvarNomeCliente.MaxLength = 255
            colvarNomeCliente.AutoIncrement = False
            colvarNomeCliente.IsNullable = True
            colvarNomeCliente.IsPrimaryKey = False
            colvarNomeCliente.IsForeignKey = False
            colvarNomeCliente.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeCliente)

            ' Position 7, a nullable Int32.
            Dim colvarNumeroColunaFolhaCofre As New TableSchema.TableColumn(schemaTable)
            colvarNumeroColunaFolhaCofre.ColumnName = "NumeroColunaFolhaCofre"
            colvarNumeroColunaFolhaCofre.DataType = DbType.Int32
            colvarNumeroColunaFolhaCofre.MaxLength = 0
            colvarNumeroColunaFolhaCofre.AutoIncrement = False
            colvarNumeroColunaFolhaCofre.IsNullable = True
            colvarNumeroColunaFolhaCofre.IsPrimaryKey = False
            colvarNumeroColunaFolhaCofre.IsForeignKey = False
            colvarNumeroColunaFolhaCofre.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroColunaFolhaCofre)

            ' Position 8, a nullable Int32. Like the other FK_ columns, it is not flagged as a
            ' foreign key.
            Dim colvarFK_RubricaOrcamental As New TableSchema.TableColumn(schemaTable)
            colvarFK_RubricaOrcamental.ColumnName = "FK_RubricaOrcamental"
            colvarFK_RubricaOrcamental.DataType = DbType.Int32
            colvarFK_RubricaOrcamental.MaxLength = 0
            colvarFK_RubricaOrcamental.AutoIncrement = False
            colvarFK_RubricaOrcamental.IsNullable = True
            colvarFK_RubricaOrcamental.IsPrimaryKey = False
            colvarFK_RubricaOrcamental.IsForeignKey = False
            colvarFK_RubricaOrcamental.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RubricaOrcamental)

            ' Position 9, text declared with up to 100 characters.
            Dim colvarClassificacaoReceita As New TableSchema.TableColumn(schemaTable)
            colvarClassificacaoReceita.ColumnName = "ClassificacaoReceita"
            colvarClassificacaoReceita.DataType = DbType.AnsiString
            colvarClassificacaoReceita.MaxLength = 100
            colvarClassificacaoReceita.AutoIncrement = False
            colvarClassificacaoReceita.IsNullable = True
            colvarClassificacaoReceita.IsPrimaryKey = False
            colvarClassificacaoReceita.IsForeignKey = False
            colvarClassificacaoReceita.IsReadOnly = False
            schemaTable.Columns.Add(colvarClassificacaoReceita)

            ' Position 10, a nullable Int32.
            Dim colvarFonteFinanciamento As New TableSchema.TableColumn(schemaTable)
            colvarFonteFinanciamento.ColumnName = "FonteFinanciamento"
            colvarFonteFinanciamento.DataType = DbType.Int32
            colvarFonteFinanciamento.MaxLength = 0
            colvarFonteFinanciamento.AutoIncrement = False
            colvarFonteFinanciamento.IsNullable = True
            colvarFonteFinanciamento.IsPrimaryKey = False
            colvarFonteFinanciamento.IsForeignKey = False
            colvarFonteFinanciamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarFonteFinanciamento)

            ' Position 11, a nullable Int32.
            Dim colvarAtividade As New TableSchema.TableColumn(schemaTable)
            colvarAtividade.ColumnName = "Atividade"
            colvarAtividade.DataType = DbType.Int32
            colvarAtividade.MaxLength = 0
            colvarAtividade.AutoIncrement = False
            colvarAtividade.IsNullable = True
            colvarAtividade.IsPrimaryKey = False
            colvarAtividade.IsForeignKey = False
            colvarAtividade.IsReadOnly = False
            schemaTable.Columns.Add(colvarAtividade)

            ' Position 12. This is the only floating-point column, which is why its property is
            ' typed as Double.
            Dim colvarMontanteCobrado As New TableSchema.TableColumn(schemaTable)
            colvarMontanteCobrado.ColumnName = "MontanteCobrado"
            colvarMontanteCobrado.DataType = DbType.Double
            colvarMontanteCobrado.MaxLength = 0
            colvarMontanteCobrado.AutoIncrement = False
            colvarMontanteCobrado.IsNullable = True
            colvarMontanteCobrado.IsPrimaryKey = False
            colvarMontanteCobrado.IsForeignKey = False
            colvarMontanteCobrado.IsReadOnly = False
            schemaTable.Columns.Add(colvarMontanteCobrado)

            ' Position 13. This is the first of the three Boolean columns, alongside
            ' ReceitaEstornada and LiqSimplificada.
            Dim colvarRegistoASE As New TableSchema.TableColumn(schemaTable)
            colvarRegistoASE.ColumnName = "RegistoASE"
            colvarRegistoASE.DataType = DbType.Boolean
            colvarRegistoASE.MaxLength = 0
            colvarRegistoASE.AutoIncrement = False
            colvarRegistoASE.IsNullable = True
            colvarRegistoASE.IsPrimaryKey = False
            colvarRegistoASE.IsForeignKey = False
            colvarRegistoASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarRegistoASE)

            ' Positions 14 and 15 are both nullable Int32 columns.
            Dim colvarFK_SetorASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_SetorASE.ColumnName = "FK_SetorASE"
            colvarFK_SetorASE.DataType = DbType.Int32
            colvarFK_SetorASE.MaxLength = 0
            colvarFK_SetorASE.AutoIncrement = False
            colvarFK_SetorASE.IsNullable = True
            colvarFK_SetorASE.IsPrimaryKey = False
            colvarFK_SetorASE.IsForeignKey = False
            colvarFK_SetorASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_SetorASE)

            Dim colvarNumPropDREASE As New TableSchema.TableColumn(schemaTable)
            colvarNumPropDREASE.ColumnName = "NumPropDREASE"
            colvarNumPropDREASE.DataType = DbType.Int32
            colvarNumPropDREASE.MaxLength = 0
            colvarNumPropDREASE.AutoIncrement = False
            colvarNumPropDREASE.IsNullable = True
            colvarNumPropDREASE.IsPrimaryKey = False
            colvarNumPropDREASE.IsForeignKey = False
            colvarNumPropDREASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumPropDREASE)

            ' Positions 16 to 19 are nullable Int32 columns with FK_ names, none of them flagged
            ' as a foreign key.
            Dim colvarFK_TipoMovimentoFolhaCofreASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_TipoMovimentoFolhaCofreASE.ColumnName = "FK_TipoMovimentoFolhaCofreASE"
            colvarFK_TipoMovimentoFolhaCofreASE.DataType = DbType.Int32
            colvarFK_TipoMovimentoFolhaCofreASE.MaxLength = 0
            colvarFK_TipoMovimentoFolhaCofreASE.AutoIncrement = False
            colvarFK_TipoMovimentoFolhaCofreASE.IsNullable = True
            colvarFK_TipoMovimentoFolhaCofreASE.IsPrimaryKey = False
            colvarFK_TipoMovimentoFolhaCofreASE.IsForeignKey = False
            colvarFK_TipoMovimentoFolhaCofreASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_TipoMovimentoFolhaCofreASE)

            Dim colvarFK_FolhaCofre As New TableSchema.TableColumn(schemaTable)
            colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFK_FolhaCofre.DataType = DbType.Int32
            colvarFK_FolhaCofre.MaxLength = 0
            colvarFK_FolhaCofre.AutoIncrement = False
            colvarFK_FolhaCofre.IsNullable = True
            colvarFK_FolhaCofre.IsPrimaryKey = False
            colvarFK_FolhaCofre.IsForeignKey = False
            colvarFK_FolhaCofre.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_FolhaCofre)

            Dim colvarFK_FolhaCofreASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_FolhaCofreASE.ColumnName = "FK_FolhaCofreASE"
            colvarFK_FolhaCofreASE.DataType = DbType.Int32
            colvarFK_FolhaCofreASE.MaxLength = 0
            colvarFK_FolhaCofreASE.AutoIncrement = False
            colvarFK_FolhaCofreASE.IsNullable = True
            colvarFK_FolhaCofreASE.IsPrimaryKey = False
            colvarFK_FolhaCofreASE.IsForeignKey = False
            colvarFK_FolhaCofreASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_FolhaCofreASE)

            Dim colvarFK_RequisicaoFundos As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoFundos.ColumnName = "FK_RequisicaoFundos"
            colvarFK_RequisicaoFundos.DataType = DbType.Int32
            colvarFK_RequisicaoFundos.MaxLength = 0
            colvarFK_RequisicaoFundos.AutoIncrement = False
            colvarFK_RequisicaoFundos.IsNullable = True
            colvarFK_RequisicaoFundos.IsPrimaryKey = False
            colvarFK_RequisicaoFundos.IsForeignKey = False
            colvarFK_RequisicaoFundos.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RequisicaoFundos)

            ' Position 20, a nullable DateTime.
            Dim colvarDataLiquidacao As New TableSchema.TableColumn(schemaTable)
            colvarDataLiquidacao.ColumnName = "DataLiquidacao"
            colvarDataLiquidacao.DataType = DbType.DateTime
            colvarDataLiquidacao.MaxLength = 0
            colvarDataLiquidacao.AutoIncrement = False
            colvarDataLiquidacao.IsNullable = True
            colvarDataLiquidacao.IsPrimaryKey = False
            colvarDataLiquidacao.IsForeignKey = False
            colvarDataLiquidacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataLiquidacao)

            ' Position 21. This is the longest text column, declared with up to 500 characters.
            Dim colvarObservacoes As New TableSchema.TableColumn(schemaTable)
            colvarObservacoes.ColumnName = "Observacoes"
            colvarObservacoes.DataType = DbType.AnsiString
            colvarObservacoes.MaxLength = 500
            colvarObservacoes.AutoIncrement = False
            colvarObservacoes.IsNullable = True
            colvarObservacoes.IsPrimaryKey = False
            colvarObservacoes.IsForeignKey = False
            colvarObservacoes.IsReadOnly = False
            schemaTable.Columns.Add(colvarObservacoes)

            ' Positions 22 to 27 are the audit pairs CreatedOn/CreatedBy, ModifiedOn/ModifiedBy
            ' and DeletedOn/DeletedBy. The dates are DateTime, and the names are text of up to 250
            ' characters. Nothing in this class fills them automatically.
            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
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

            ' Positions 28 to 32 are ReceitaEstornada, DescCliente, FK_Cliente, LiqSimplificada
            ' and FK_RequisicaoFundosRubrica. Adding a column means appending it here, adding a
            ' Columns name, a property and a ...Column accessor with the next index, 33.
            Dim colvarReceitaEstornada As New TableSchema.TableColumn(schemaTable)
            colvarReceitaEstornada.ColumnName = "ReceitaEstornada"
            colvarReceitaEstornada.DataType = DbType.Boolean
            colvarReceitaEstornada.MaxLength = 0
            colvarReceitaEstornada.AutoIncrement = False
            colvarReceitaEstornada.IsNullable = True
            colvarReceitaEstornada.IsPrimaryKey = False
            colvarReceitaEstornada.IsForeignKey = False
            colvarReceitaEstornada.IsReadOnly = False
            schemaTable.Columns.Add(colvarReceitaEstornada)

            Dim colvarDescCliente As New TableSchema.TableColumn(schemaTable)
            colvarDescCliente.ColumnName = "DescCliente"
            colvarDescCliente.DataType = DbType.AnsiString
            colvarDescCliente.MaxLength = 255
            colvarDescCliente.AutoIncrement = False
            colvarDescCliente.IsNullable = True
            colvarDescCliente.IsPrimaryKey = False
            colvarDescCliente.IsForeignKey = False
            colvarDescCliente.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescCliente)

            Dim colvarFK_Cliente As New TableSchema.TableColumn(schemaTable)
            colvarFK_Cliente.ColumnName = "FK_Cliente"
            colvarFK_Cliente.DataType = DbType.Int32
            colvarFK_Cliente.MaxLength = 0
            colvarFK_Cliente.AutoIncrement = False
            colvarFK_Cliente.IsNullable = True
            colvarFK_Cliente.IsPrimaryKey = False
            colvarFK_Cliente.IsForeignKey = False
            colvarFK_Cliente.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Cliente)

            Dim colvarLiqSimplificada As New TableSchema.TableColumn(schemaTable)
            colvarLiqSimplificada.ColumnName = "LiqSimplificada"
            colvarLiqSimplificada.DataType = DbType.Boolean
            colvarLiqSimplificada.MaxLength = 0
            colvarLiqSimplificada.AutoIncrement = False
            colvarLiqSimplificada.IsNullable = True
            colvarLiqSimplificada.IsPrimaryKey = False
            colvarLiqSimplificada.IsForeignKey = False
            colvarLiqSimplificada.IsReadOnly = False
            schemaTable.Columns.Add(colvarLiqSimplificada)

            Dim colvarFK_RequisicaoFundosRubrica As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoFundosRubrica.ColumnName = "FK_RequisicaoFundosRubrica"
            colvarFK_RequisicaoFundosRubrica.DataType = DbType.Int32
            colvarFK_RequisicaoFundosRubrica.MaxLength = 0
            colvarFK_RequisicaoFundosRubrica.AutoIncrement = False
            colvarFK_RequisicaoFundosRubrica.IsNullable = True
            colvarFK_RequisicaoFundosRubrica.IsPrimaryKey = False
            colvarFK_RequisicaoFundosRubrica.IsForeignKey = False
            colvarFK_RequisicaoFundosRubrica.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RequisicaoFundosRubrica)

            ' BaseSchema is assigned before registration, so from here on the Schema property
            ' returns this object without rebuilding it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ReceitasNaoCobradas", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The key is read without a Nullable wrapper, because the column is not nullable. The
    ''' attribute makes XML serialization write it as the attribute PK_ReceitaNaoCobrada. On a new
    ''' record, it holds whatever the defaults left until the database assigns a value.
    ''' </summary>
    <XmlAttribute("PK_ReceitaNaoCobrada")> _
    Public Property PK_ReceitaNaoCobrada() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ReceitaNaoCobrada)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ReceitaNaoCobrada, value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads Integer? and unwraps it. The setter always stores a real number, so a NULL
    ''' can only be written through FK_EscolaHasValue = False.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If my_col_value Is Nothing Then
                ' Returning Nothing from a function typed Integer yields 0. A NULL FK_Escola and a
                ' stored 0 therefore look the same here, and FK_EscolaHasValue is the only way to
                ' tell them apart.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML. A NULL FK_Escola is serialized as FK_Escola="0", so
    ''' after deserialization the setter has stored 0 and the flag reads True.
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
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Sets 0 only if the column is NULL at that moment. Setting the flag to True on a
                ' value of 7 leaves 7 in place, while on a NULL it stores 0. Setting it to False
                ' always writes NULL.
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as FK_Escola. For example, a NULL year reads as 0, and assigning 2024 stores
    ''' 2024 and makes AnoEconomicoHasValue True.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If my_col_value Is Nothing Then
                ' Converts to 0 for the Integer return type.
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
    ''' This is the only way to detect a NULL AnoEconomico, because its getter cannot return
    ''' Nothing. It is excluded from XML like every ...HasValue property.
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
                ' Turns a NULL into 0 and leaves an existing year unchanged. To clear the year,
                ' set the flag to False instead.
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL receipt number reads as 0. Writing through this setter always stores a value and
    ''' never NULL.
    ''' </summary>
    <XmlAttribute("NumeroRecebimento")> _
    Public Property NumeroRecebimento() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRecebimento)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRecebimento, value)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns True as soon as any value is present, including 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroRecebimentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRecebimento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRecebimento)
            If value = False Then
                SetColumnValue(Columns.NumeroRecebimento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' If NumeroRecebimento is NULL, setting the flag to True stores 0. If it already
                ' holds 15, the 15 stays.
                SetColumnValue(Columns.NumeroRecebimento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime cannot be Nothing, so a NULL date is reported as 1 January 1900. Callers should
    ''' check DataReceitaHasValue before treating that date as real.
    ''' </summary>
    <XmlAttribute("DataReceita")> _
    Public Property DataReceita() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataReceita)
            If my_col_value Is Nothing Then
                ' Reading a NULL DataReceita gives New DateTime(1900, 1, 1), not
                ' DateTime.MinValue.
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataReceita, value)
        End Set
    End Property

    ''' <summary>
    ''' Because DataReceita never returns an empty value, this flag is the only sign that the column
    ''' is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataReceitaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataReceita).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataReceita)
            If value = False Then
                SetColumnValue(Columns.DataReceita, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' When the column is NULL, setting the flag to True writes 1 January 1900 into the
                ' database. From then on, HasValue is True for that placeholder date.
                SetColumnValue(Columns.DataReceita, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text columns have no ...HasValue companion. The getter hands back whatever GetColumnValue(Of
    ''' String) returns, and assigning Nothing is how NIFCliente is cleared.
    ''' </summary>
    <XmlAttribute("NIFCliente")> _
    Public Property NIFCliente() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIFCliente)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIFCliente, value)
        End Set
    End Property

    ''' <summary>
    ''' The column is declared with up to 255 characters in GetTableSchema, and nothing in this
    ''' setter shortens the value.
    ''' </summary>
    <XmlAttribute("NomeCliente")> _
    Public Property NomeCliente() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeCliente)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeCliente, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0. Assigning any Integer, including 0, makes NumeroColunaFolhaCofreHasValue
    ''' True.
    ''' </summary>
    <XmlAttribute("NumeroColunaFolhaCofre")> _
    Public Property NumeroColunaFolhaCofre() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroColunaFolhaCofre)
            If my_col_value Is Nothing Then
                ' Gives 0 for a NULL column.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroColunaFolhaCofre, value)
        End Set
    End Property

    ''' <summary>
    ''' This distinguishes a stored 0 from a NULL NumeroColunaFolhaCofre.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroColunaFolhaCofreHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroColunaFolhaCofre).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroColunaFolhaCofre)
            If value = False Then
                SetColumnValue(Columns.NumeroColunaFolhaCofre, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores 0 only when the column is currently NULL.
                SetColumnValue(Columns.NumeroColunaFolhaCofre, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0. A caller that needs to know whether a rubric is set should use
    ''' FK_RubricaOrcamentalHasValue rather than test for 0.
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
    ''' The flag is True for any stored value, including 0.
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
                ' When FK_RubricaOrcamental is NULL, setting the flag to True writes 0. Setting it
                ' to False writes NULL whatever the current value is.
                SetColumnValue(Columns.FK_RubricaOrcamental, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text declared with up to 100 characters. A null string passes through unchanged.
    ''' </summary>
    <XmlAttribute("ClassificacaoReceita")> _
    Public Property ClassificacaoReceita() As String
        Get
            Return GetColumnValue(Of String)(Columns.ClassificacaoReceita)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ClassificacaoReceita, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0 through the Nothing-to-Integer conversion.
    ''' </summary>
    <XmlAttribute("FonteFinanciamento")> _
    Public Property FonteFinanciamento() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FonteFinanciamento)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FonteFinanciamento, value)
        End Set
    End Property

    ''' <summary>
    ''' This is the only way to see that FonteFinanciamento is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FonteFinanciamentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FonteFinanciamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FonteFinanciamento)
            If value = False Then
                SetColumnValue(Columns.FonteFinanciamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Turns a NULL into 0 and keeps any value already there.
                SetColumnValue(Columns.FonteFinanciamento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0. Writing through this setter always stores a number.
    ''' </summary>
    <XmlAttribute("Atividade")> _
    Public Property Atividade() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Atividade)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Atividade, value)
        End Set
    End Property

    ''' <summary>
    ''' This tells a NULL Atividade apart from a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AtividadeHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Atividade).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Atividade)
            If value = False Then
                SetColumnValue(Columns.Atividade, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' If Atividade holds 3, setting the flag to True leaves 3. If it is NULL, the flag
                ' stores 0.
                SetColumnValue(Columns.Atividade, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the only Double property. Returning Nothing gives 0.0, so a NULL amount and an
    ''' amount of 0.0 read the same.
    ''' </summary>
    <XmlAttribute("MontanteCobrado")> _
    Public Property MontanteCobrado() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.MontanteCobrado)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.MontanteCobrado, value)
        End Set
    End Property

    ''' <summary>
    ''' This is the check to use before adding MontanteCobrado into totals. Otherwise a NULL amount
    ''' silently counts as 0.0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MontanteCobradoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.MontanteCobrado).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.MontanteCobrado)
            If value = False Then
                SetColumnValue(Columns.MontanteCobrado, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' The Integer literal 0 is written into the Double column only when the column is
                ' NULL. An amount of 12.5 stays 12.5.
                SetColumnValue(Columns.MontanteCobrado, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as False, so a True from this getter always means a stored True.
    ''' </summary>
    <XmlAttribute("RegistoASE")> _
    Public Property RegistoASE() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
            If my_col_value Is Nothing Then
                ' Maps a NULL to False, the Boolean placeholder.
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RegistoASE, value)
        End Set
    End Property

    ''' <summary>
    ''' When RegistoASE reads False, this flag tells whether False is stored or the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property RegistoASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.RegistoASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
            If value = False Then
                SetColumnValue(Columns.RegistoASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' When the column is NULL, setting the flag to True stores False, not True.
                ' Setting the flag never turns RegistoASE on.
                SetColumnValue(Columns.RegistoASE, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0, like the other FK_ integers.
    ''' </summary>
    <XmlAttribute("FK_SetorASE")> _
    Public Property FK_SetorASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_SetorASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_SetorASE, value)
        End Set
    End Property

    ''' <summary>
    ''' The flag is True once any value, including 0, is present.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_SetorASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_SetorASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_SetorASE)
            If value = False Then
                SetColumnValue(Columns.FK_SetorASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Writes 0 only into a NULL column.
                SetColumnValue(Columns.FK_SetorASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumPropDREASE")> _
    Public Property NumPropDREASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumPropDREASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumPropDREASE, value)
        End Set
    End Property

    ''' <summary>
    ''' This distinguishes a NULL NumPropDREASE from a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumPropDREASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumPropDREASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumPropDREASE)
            If value = False Then
                SetColumnValue(Columns.NumPropDREASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Sets 0 when the column is NULL and otherwise keeps the existing number.
                SetColumnValue(Columns.NumPropDREASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0. The schema declares no relation behind this column, so any value can be
    ''' assigned here.
    ''' </summary>
    <XmlAttribute("FK_TipoMovimentoFolhaCofreASE")> _
    Public Property FK_TipoMovimentoFolhaCofreASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofreASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_TipoMovimentoFolhaCofreASE, value)
        End Set
    End Property

    ''' <summary>
    ''' This is the only way to see a NULL movement type.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_TipoMovimentoFolhaCofreASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofreASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofreASE)
            If value = False Then
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofreASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' A NULL becomes 0, and an existing value is kept.
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofreASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0.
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
    ''' The flag is True for any stored value.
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
                ' Writes 0 only into a NULL column. Setting the flag to False clears it to NULL.
                SetColumnValue(Columns.FK_FolhaCofre, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0, like FK_FolhaCofre, but this property reads and writes a separate column
    ''' at schema position 18.
    ''' </summary>
    <XmlAttribute("FK_FolhaCofreASE")> _
    Public Property FK_FolhaCofreASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreASE, value)
        End Set
    End Property

    ''' <summary>
    ''' This distinguishes NULL from a stored 0 for FK_FolhaCofreASE.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaCofreASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreASE)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofreASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores 0 when the column is NULL.
                SetColumnValue(Columns.FK_FolhaCofreASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_RequisicaoFundos")> _
    Public Property FK_RequisicaoFundos() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoFundos, value)
        End Set
    End Property

    ''' <summary>
    ''' The flag is True once any number is stored.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RequisicaoFundosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
            If value = False Then
                SetColumnValue(Columns.FK_RequisicaoFundos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' A NULL becomes 0, and an existing value is kept.
                SetColumnValue(Columns.FK_RequisicaoFundos, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL date reads as 1 January 1900, as DataReceita does.
    ''' </summary>
    <XmlAttribute("DataLiquidacao")> _
    Public Property DataLiquidacao() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataLiquidacao)
            If my_col_value Is Nothing Then
                ' Placeholder for a NULL DataLiquidacao.
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataLiquidacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Check this flag before treating DataLiquidacao as a real settlement date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataLiquidacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataLiquidacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataLiquidacao)
            If value = False Then
                SetColumnValue(Columns.DataLiquidacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' When the column is NULL, setting the flag to True stores 1 January 1900. An
                ' existing date is left as it is.
                SetColumnValue(Columns.DataLiquidacao, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The longest text column, declared with up to 500 characters. A null string passes through
    ''' unchanged.
    ''' </summary>
    <XmlAttribute("Observacoes")> _
    Public Property Observacoes() As String
        Get
            Return GetColumnValue(Of String)(Columns.Observacoes)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Observacoes, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 1 January 1900. Nothing in this class sets the value on save.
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
    ''' This is the flag to use for telling whether CreatedOn was ever recorded.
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
                ' Writes the 1900 placeholder only when CreatedOn is NULL.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text declared with up to 250 characters. It is filled only by whatever assigns it.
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
    ''' A NULL reads as 1 January 1900.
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
    ''' This distinguishes a real modification date from a NULL one.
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
                ' Stores the 1900 placeholder only into a NULL column.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text declared with up to 250 characters.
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
    ''' A NULL reads as 1 January 1900, so the getter alone cannot show whether the row carries a
    ''' DeletedOn date.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Use this flag rather than the date to test whether DeletedOn is set. A NULL gives False
    ''' here, while the date reads as 1900.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Setting the flag to True on a NULL column writes 1 January 1900, which then
                ' counts as a set DeletedOn. Setting it to False clears the column.
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text declared with up to 250 characters.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as False.
    ''' </summary>
    <XmlAttribute("ReceitaEstornada")> _
    Public Property ReceitaEstornada() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.ReceitaEstornada)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.ReceitaEstornada, value)
        End Set
    End Property

    ''' <summary>
    ''' This tells a stored False apart from a NULL ReceitaEstornada.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ReceitaEstornadaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.ReceitaEstornada).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.ReceitaEstornada)
            If value = False Then
                SetColumnValue(Columns.ReceitaEstornada, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' When the column is NULL, this stores False, so the flag can never mark a revenue
                ' entry as reversed.
                SetColumnValue(Columns.ReceitaEstornada, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text declared with up to 255 characters, the same limit as NomeCliente.
    ''' </summary>
    <XmlAttribute("DescCliente")> _
    Public Property DescCliente() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescCliente)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescCliente, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_Cliente")> _
    Public Property FK_Cliente() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Cliente)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Cliente, value)
        End Set
    End Property

    ''' <summary>
    ''' This is the only way to see that no FK_Cliente is stored.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ClienteHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Cliente).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Cliente)
            If value = False Then
                SetColumnValue(Columns.FK_Cliente, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Writes 0 only when the column is NULL.
                SetColumnValue(Columns.FK_Cliente, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL reads as False.
    ''' </summary>
    <XmlAttribute("LiqSimplificada")> _
    Public Property LiqSimplificada() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.LiqSimplificada)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.LiqSimplificada, value)
        End Set
    End Property

    ''' <summary>
    ''' This distinguishes a NULL LiqSimplificada from a stored False.
    ''' </summary>
    <XmlIgnore()> _
    Public Property LiqSimplificadaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.LiqSimplificada).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.LiqSimplificada)
            If value = False Then
                SetColumnValue(Columns.LiqSimplificada, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores False when the column is NULL and keeps an existing True.
                SetColumnValue(Columns.LiqSimplificada, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The last column, at schema position 32. A NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_RequisicaoFundosRubrica")> _
    Public Property FK_RequisicaoFundosRubrica() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosRubrica)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoFundosRubrica, value)
        End Set
    End Property

    ''' <summary>
    ''' The flag is True for any stored value, including 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RequisicaoFundosRubricaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosRubrica).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosRubrica)
            If value = False Then
                SetColumnValue(Columns.FK_RequisicaoFundosRubrica, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Writes 0 only when the column is NULL.
                SetColumnValue(Columns.FK_RequisicaoFundosRubrica, 0)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' These accessors return the schema columns by position, not by name. Each index must equal
    ''' the order of the Columns.Add calls in GetTableSchema: position 0 is the first column added,
    ''' PK_ReceitaNaoCobrada. Going through Schema makes the first access build the table.
    ''' </summary>
    Public Shared ReadOnly Property PK_ReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Index 1 matches the second Add, FK_Escola.
    ''' </summary>
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' Index 3 matches NumeroRecebimento, the fourth column added.
    ''' </summary>
    Public Shared ReadOnly Property NumeroRecebimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' Index 4 matches DataReceita.
    ''' </summary>
    Public Shared ReadOnly Property DataReceitaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Index 5 matches NIFCliente.
    ''' </summary>
    Public Shared ReadOnly Property NIFClienteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property NomeClienteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroColunaFolhaCofreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RubricaOrcamentalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ClassificacaoReceitaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Index 12 matches MontanteCobrado, the Double column.
    ''' </summary>
    Public Shared ReadOnly Property MontanteCobradoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property RegistoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property FK_SetorASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property NumPropDREASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property FK_TipoMovimentoFolhaCofreASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolhaCofreASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisicaoFundosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    ''' <summary>
    ''' Index 20 matches DataLiquidacao.
    ''' </summary>
    Public Shared ReadOnly Property DataLiquidacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    ''' <summary>
    ''' Indexes 22 to 27 follow the audit columns in the order they are added: CreatedOn, CreatedBy,
    ''' ModifiedOn, ModifiedBy, DeletedOn and DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(27)
        End Get
    End Property

    Public Shared ReadOnly Property ReceitaEstornadaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(28)
        End Get
    End Property

    Public Shared ReadOnly Property DescClienteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(29)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ClienteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(30)
        End Get
    End Property

    Public Shared ReadOnly Property LiqSimplificadaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(31)
        End Get
    End Property

    ''' <summary>
    ''' Index 32 is the final column. A column inserted anywhere but the end of GetTableSchema would
    ''' shift this index and every index after it.
    ''' </summary>
    Public Shared ReadOnly Property FK_RequisicaoFundosRubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(32)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used by the property accessors and by callers of New(columnName, columnValue).
    ''' Lookups go by name, so each string must equal the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance field. This field meets that
        ''' rule, while all the names below are Shared and are read without an instance.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are Shared fields, not Const. They are read as Columns.PK_ReceitaNaoCobrada and so
        ''' on, without creating a Columns value.
        ''' </summary>
        Public Shared PK_ReceitaNaoCobrada As String = "PK_ReceitaNaoCobrada"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared NumeroRecebimento As String = "NumeroRecebimento"
        Public Shared DataReceita As String = "DataReceita"
        Public Shared NIFCliente As String = "NIFCliente"
        Public Shared NomeCliente As String = "NomeCliente"
        Public Shared NumeroColunaFolhaCofre As String = "NumeroColunaFolhaCofre"
        Public Shared FK_RubricaOrcamental As String = "FK_RubricaOrcamental"
        Public Shared ClassificacaoReceita As String = "ClassificacaoReceita"
        Public Shared FonteFinanciamento As String = "FonteFinanciamento"
        Public Shared Atividade As String = "Atividade"
        Public Shared MontanteCobrado As String = "MontanteCobrado"
        Public Shared RegistoASE As String = "RegistoASE"
        Public Shared FK_SetorASE As String = "FK_SetorASE"
        Public Shared NumPropDREASE As String = "NumPropDREASE"
        Public Shared FK_TipoMovimentoFolhaCofreASE As String = "FK_TipoMovimentoFolhaCofreASE"
        Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
        Public Shared FK_FolhaCofreASE As String = "FK_FolhaCofreASE"
        Public Shared FK_RequisicaoFundos As String = "FK_RequisicaoFundos"
        Public Shared DataLiquidacao As String = "DataLiquidacao"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared ReceitaEstornada As String = "ReceitaEstornada"
        Public Shared DescCliente As String = "DescCliente"
        Public Shared FK_Cliente As String = "FK_Cliente"
        Public Shared LiqSimplificada As String = "LiqSimplificada"
        Public Shared FK_RequisicaoFundosRubrica As String = "FK_RequisicaoFundosRubrica"
    End Structure
#End Region

End Class
End Namespace
