' Stands in for the generated SubSonic record of table dbo.M_RequisicaoFundos, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_RequisicaoFundos, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_RequisicaoFundos
    Inherits SubSonic.ActiveRecord(Of M_RequisicaoFundos)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Parameterless constructor for an unsaved record. The schema is built first, so SetDefaults
    ''' and later column access can find the 21 column definitions. MarkNew comes last, so the base
    ''' class handles the instance as a row that is not yet in the table.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' This variant never calls InitSetDefaults. With False, no defaulting step runs at all. With
    ''' True, the base class's ForceDefaults runs in its place. In both cases the record is marked
    ''' new, as in the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Private wrapper that lets three constructors share one call to the base class's SetDefaults.
    ''' The useDatabaseDefaults constructor is the only one that bypasses it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by a key value. The key is PK_RequisicaoFundos, the only column
    ''' flagged IsPrimaryKey in GetTableSchema. Defaults are applied before the load. Unlike the two
    ''' constructors above, this one does not call MarkNew, so the record's state after construction
    ''' is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column name and value. Passing a name from the Columns structure below
    ''' keeps it equal to a ColumnName registered in the schema. The steps run in the same order as
    ''' in the key constructor: schema, then defaults, then load.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared, so it runs without an instance and can be called from every constructor each time.
    ''' The real work happens in GetTableSchema, and only while IsSchemaInitialized is false.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Shared entry point used by every ...Column accessor below. It builds the schema on first
    ''' use, so those accessors work even before any instance of the class has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' A Nothing BaseSchema means GetTableSchema has not yet assigned it. In that case
            ' SetSQLProps runs first and the table built there is what gets returned.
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
        ' With this guard, repeated calls from constructors and from Schema do nothing once the
        ' base class reports the schema as initialized. Because the AddSchema call below sits
        ' inside the same guard, the table name is not registered with the provider a second time.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_RequisicaoFundos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty, and positions 0 to 20 follow from the order of the Add
            ' calls below. Example: adding a new column right after FK_Escola would put it at
            ' index 2, and AnoEconomicoColumn, which reads Schema.Columns(2), would then return
            ' the new column instead of AnoEconomico.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Owner schema for this table, paired with the table name "M_RequisicaoFundos" given
            ' to the Table constructor above.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_RequisicaoFundos As New TableSchema.TableColumn(schemaTable)
            ' Position 0, the key. AutoIncrement and IsPrimaryKey are both set here. It is the
            ' only one of the 21 columns with IsNullable False.
            colvarPK_RequisicaoFundos.ColumnName = "PK_RequisicaoFundos"
            colvarPK_RequisicaoFundos.DataType = DbType.Int32
            colvarPK_RequisicaoFundos.MaxLength = 0
            colvarPK_RequisicaoFundos.AutoIncrement = True
            colvarPK_RequisicaoFundos.IsNullable = False
            colvarPK_RequisicaoFundos.IsPrimaryKey = True
            colvarPK_RequisicaoFundos.IsForeignKey = False
            colvarPK_RequisicaoFundos.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_RequisicaoFundos)

            ' Position 1, a nullable Int32. Like every FK_ or Fk_ column in this list, it has
            ' IsForeignKey False, so this schema records no relation to any other table.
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

            ' Position 2, a nullable Int32. The schema sets no range for it.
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

            ' Position 3, a nullable Int32. No bounds are set in the schema, so nothing here
            ' limits the value to any range.
            Dim colvarMes As New TableSchema.TableColumn(schemaTable)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarMes)

            ' Position 4, a nullable Int32 with the same flags as the columns before it.
            Dim colvarNumeroRequisicao As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRequisicao.ColumnName = "NumeroRequisicao"
            colvarNumeroRequisicao.DataType = DbType.Int32
            colvarNumeroRequisicao.MaxLength = 0
            colvarNumeroRequisicao.AutoIncrement = False
            colvarNumeroRequisicao.IsNullable = True
            colvarNumeroRequisicao.IsPrimaryKey = False
            colvarNumeroRequisicao.IsForeignKey = False
            colvarNumeroRequisicao.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRequisicao)

            ' Position 5. AnsiString means non-Unicode text, and MaxLength bounds it at 500
            ' characters.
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

            ' Position 6, a nullable DateTime. The CreatedOn property maps its NULL to a fixed
            ' sentinel date.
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

            ' Position 7, AnsiString with a limit of 50 characters. ModifiedBy has the same limit,
            ' while DeletedBy allows 250.
            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            ' Position 8, a nullable DateTime handled like CreatedOn.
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

            ' Position 9, AnsiString with a limit of 50 characters.
            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' Position 10, a nullable Boolean. The column can hold three states (true, false and
            ' NULL), but the Estorno property shows only two of them.
            Dim colvarEstorno As New TableSchema.TableColumn(schemaTable)
            colvarEstorno.ColumnName = "Estorno"
            colvarEstorno.DataType = DbType.Boolean
            colvarEstorno.MaxLength = 0
            colvarEstorno.AutoIncrement = False
            colvarEstorno.IsNullable = True
            colvarEstorno.IsPrimaryKey = False
            colvarEstorno.IsForeignKey = False
            colvarEstorno.IsReadOnly = False
            schemaTable.Columns.Add(colvarEstorno)

            ' Position 11, a three-state nullable Boolean like Estorno.
            Dim colvarNaoExportarRequisicao As New TableSchema.TableColumn(schemaTable)
            colvarNaoExportarRequisicao.ColumnName = "NaoExportarRequisicao"
            colvarNaoExportarRequisicao.DataType = DbType.Boolean
            colvarNaoExportarRequisicao.MaxLength = 0
            colvarNaoExportarRequisicao.AutoIncrement = False
            colvarNaoExportarRequisicao.IsNullable = True
            colvarNaoExportarRequisicao.IsPrimaryKey = False
            colvarNaoExportarRequisicao.IsForeignKey = False
            colvarNaoExportarRequisicao.IsReadOnly = False
            schemaTable.Columns.Add(colvarNaoExportarRequisicao)

            ' Position 12, a nullable Int32, also flagged IsForeignKey False.
            Dim colvarFK_ReqOrigemRegularizacao As New TableSchema.TableColumn(schemaTable)
            colvarFK_ReqOrigemRegularizacao.ColumnName = "FK_ReqOrigemRegularizacao"
            colvarFK_ReqOrigemRegularizacao.DataType = DbType.Int32
            colvarFK_ReqOrigemRegularizacao.MaxLength = 0
            colvarFK_ReqOrigemRegularizacao.AutoIncrement = False
            colvarFK_ReqOrigemRegularizacao.IsNullable = True
            colvarFK_ReqOrigemRegularizacao.IsPrimaryKey = False
            colvarFK_ReqOrigemRegularizacao.IsForeignKey = False
            colvarFK_ReqOrigemRegularizacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_ReqOrigemRegularizacao)

            ' Position 13, a nullable Int32.
            Dim colvarMedidaRequisicao As New TableSchema.TableColumn(schemaTable)
            colvarMedidaRequisicao.ColumnName = "MedidaRequisicao"
            colvarMedidaRequisicao.DataType = DbType.Int32
            colvarMedidaRequisicao.MaxLength = 0
            colvarMedidaRequisicao.AutoIncrement = False
            colvarMedidaRequisicao.IsNullable = True
            colvarMedidaRequisicao.IsPrimaryKey = False
            colvarMedidaRequisicao.IsForeignKey = False
            colvarMedidaRequisicao.IsReadOnly = False
            schemaTable.Columns.Add(colvarMedidaRequisicao)

            ' Position 14. The name is spelled with a lower-case k, and
            ' Columns.Fk_FonteFinanciamento uses exactly the same spelling. The two strings must
            ' stay identical.
            Dim colvarFk_FonteFinanciamento As New TableSchema.TableColumn(schemaTable)
            colvarFk_FonteFinanciamento.ColumnName = "Fk_FonteFinanciamento"
            colvarFk_FonteFinanciamento.DataType = DbType.Int32
            colvarFk_FonteFinanciamento.MaxLength = 0
            colvarFk_FonteFinanciamento.AutoIncrement = False
            colvarFk_FonteFinanciamento.IsNullable = True
            colvarFk_FonteFinanciamento.IsPrimaryKey = False
            colvarFk_FonteFinanciamento.IsForeignKey = False
            colvarFk_FonteFinanciamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarFk_FonteFinanciamento)

            ' Position 15, a nullable Int32.
            Dim colvarRequisicaoExportadaIGEFENoMes As New TableSchema.TableColumn(schemaTable)
            colvarRequisicaoExportadaIGEFENoMes.ColumnName = "RequisicaoExportadaIGEFENoMes"
            colvarRequisicaoExportadaIGEFENoMes.DataType = DbType.Int32
            colvarRequisicaoExportadaIGEFENoMes.MaxLength = 0
            colvarRequisicaoExportadaIGEFENoMes.AutoIncrement = False
            colvarRequisicaoExportadaIGEFENoMes.IsNullable = True
            colvarRequisicaoExportadaIGEFENoMes.IsPrimaryKey = False
            colvarRequisicaoExportadaIGEFENoMes.IsForeignKey = False
            colvarRequisicaoExportadaIGEFENoMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarRequisicaoExportadaIGEFENoMes)

            ' Position 16. MaxLength is -1 rather than a positive bound, which makes it the only
            ' text column here with no fixed character limit. SQL Server reports max-sized columns
            ' with this value.
            Dim colvarDocumentoReqFundos As New TableSchema.TableColumn(schemaTable)
            colvarDocumentoReqFundos.ColumnName = "DocumentoReqFundos"
            colvarDocumentoReqFundos.DataType = DbType.AnsiString
            colvarDocumentoReqFundos.MaxLength = -1
            colvarDocumentoReqFundos.AutoIncrement = False
            colvarDocumentoReqFundos.IsNullable = True
            colvarDocumentoReqFundos.IsPrimaryKey = False
            colvarDocumentoReqFundos.IsForeignKey = False
            colvarDocumentoReqFundos.IsReadOnly = False
            schemaTable.Columns.Add(colvarDocumentoReqFundos)

            ' Position 17, AnsiString with a limit of 255 characters.
            Dim colvarNomeDocumentoReqFundos As New TableSchema.TableColumn(schemaTable)
            colvarNomeDocumentoReqFundos.ColumnName = "NomeDocumentoReqFundos"
            colvarNomeDocumentoReqFundos.DataType = DbType.AnsiString
            colvarNomeDocumentoReqFundos.MaxLength = 255
            colvarNomeDocumentoReqFundos.AutoIncrement = False
            colvarNomeDocumentoReqFundos.IsNullable = True
            colvarNomeDocumentoReqFundos.IsPrimaryKey = False
            colvarNomeDocumentoReqFundos.IsForeignKey = False
            colvarNomeDocumentoReqFundos.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeDocumentoReqFundos)

            ' Position 18, AnsiString with a limit of 100 characters.
            Dim colvarTipoDocumentoReqFundos As New TableSchema.TableColumn(schemaTable)
            colvarTipoDocumentoReqFundos.ColumnName = "TipoDocumentoReqFundos"
            colvarTipoDocumentoReqFundos.DataType = DbType.AnsiString
            colvarTipoDocumentoReqFundos.MaxLength = 100
            colvarTipoDocumentoReqFundos.AutoIncrement = False
            colvarTipoDocumentoReqFundos.IsNullable = True
            colvarTipoDocumentoReqFundos.IsPrimaryKey = False
            colvarTipoDocumentoReqFundos.IsForeignKey = False
            colvarTipoDocumentoReqFundos.IsReadOnly = False
            schemaTable.Columns.Add(colvarTipoDocumentoReqFundos)

            ' Position 19, the last DateTime column. Its NULL is handled like CreatedOn and
            ' ModifiedOn.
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

            ' Position 20, the final index. DeletedByColumn reads Schema.Columns(20).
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

            ' BaseSchema is assigned before the provider registration. From this line on, Schema
            ' returns this table without calling SetSQLProps again.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RequisicaoFundos", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The key is read directly as Integer, with no nullable step and no HasValue companion. This
    ''' matches its IsNullable False setting in the schema.
    ''' </summary>
    <XmlAttribute("PK_RequisicaoFundos")> _
    Public Property PK_RequisicaoFundos() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_RequisicaoFundos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_RequisicaoFundos, value)
        End Set
    End Property

    ''' <summary>
    ''' A nullable column exposed as a plain Integer. The getter reads an Integer?, and a NULL
    ''' returns Nothing, which becomes 0 for an Integer return type. Example: a row with FK_Escola
    ''' NULL and a row with FK_Escola 0 both read 0; only FK_EscolaHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' This setter always stores a non-NULL value, so assigning 0 writes 0, not NULL. The
            ' column can be cleared only through FK_EscolaHasValue = False.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML. Serialized output therefore carries only FK_Escola's
    ''' plain value, and a NULL is written as 0.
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
            ' The current value is read first because the True branch needs it. False writes NULL
            ' whatever the column holds. True writes 0 only when the column is NULL. Example: with
            ' FK_Escola 7, setting True leaves 7 in place; setting False then stores NULL, and
            ' FK_Escola reads 0.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-to-0 mapping as FK_Escola. A 0 read here means either NULL or a stored 0;
    ''' AnoEconomicoHasValue settles which.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If my_col_value Is Nothing Then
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
    ''' Reports whether AnoEconomico is non-NULL. It is the only way to tell NULL from a stored 0.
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
            ' Setting True on a NULL AnoEconomico stores 0, not any particular year. The column
            ' holds 0 until AnoEconomico is assigned.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If value = False Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mes reads 0 when the column is NULL, a value that no stored month would otherwise need to
    ''' share.
    ''' </summary>
    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Mes)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether Mes is non-NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Mes).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The value is read before branching. Only the True branch uses it, to avoid
            ' overwriting a month already set.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Mes)
            If value = False Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumeroRequisicao reads 0 for NULL. Example: a new record whose column was never set reads 0
    ''' here and False from NumeroRequisicaoHasValue.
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
    ''' Reports whether NumeroRequisicao is non-NULL.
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
            ' False stores NULL. True stores 0 only if the column is currently NULL; any existing
            ' number is kept.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicao)
            If value = False Then
                SetColumnValue(Columns.NumeroRequisicao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRequisicao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion. The getter returns whatever the base class holds
    ''' for the column.
    ''' </summary>
    <XmlAttribute("Observacoes")> _
    Public Property Observacoes() As String
        Get
            Return GetColumnValue(Of String)(Columns.Observacoes)
        End Get
        Set(ByVal value As String)
            ' Nothing passes straight through to SetColumnValue, the same value the HasValue
            ' setters use to clear a column. Length is not checked here, so a value over 500
            ' characters reaches the provider unchanged.
            SetColumnValue(Columns.Observacoes, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL CreatedOn reads as the sentinel built on the next line. Because this is a plain
    ''' DateTime, a date read here cannot show NULL on its own.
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
            ' Assigning the sentinel itself stores a real, non-NULL value that reads the same as a
            ' NULL. CreatedOnHasValue is then True.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether CreatedOn is non-NULL. It is the only way to tell a NULL from a stored
    ''' sentinel date.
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
            ' Setting True on a NULL column writes the same sentinel the getter already returns.
            ' CreatedOn therefore reads identically before and after; only CreatedOnHasValue
            ' changes.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatedBy has a 50-character limit in the schema. Nothing in this property checks that
    ''' limit.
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
    ''' ModifiedOn uses the same NULL-to-sentinel mapping as CreatedOn.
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
    ''' Reports whether ModifiedOn is non-NULL.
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
            ' False clears ModifiedOn to NULL. True on a NULL column stores the sentinel, so the
            ' date that is read does not change.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' ModifiedBy has a 50-character limit in the schema.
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
    ''' A NULL Estorno reads False, so False from this property covers both a stored false and NULL.
    ''' </summary>
    <XmlAttribute("Estorno")> _
    Public Property Estorno() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.Estorno)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Estorno, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether Estorno is non-NULL. This is the third state that the Boolean property
    ''' cannot show.
    ''' </summary>
    <XmlIgnore()> _
    Public Property EstornoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.Estorno).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a NULL column stores False, so Estorno keeps reading False. Setting
            ' True therefore never changes what Estorno returns. Setting False stores NULL, after
            ' which Estorno reads False even if it was True before.
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.Estorno)
            If value = False Then
                SetColumnValue(Columns.Estorno, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Estorno, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NaoExportarRequisicao uses the same NULL-to-False mapping as Estorno.
    ''' </summary>
    <XmlAttribute("NaoExportarRequisicao")> _
    Public Property NaoExportarRequisicao() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.NaoExportarRequisicao)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.NaoExportarRequisicao, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether NaoExportarRequisicao is non-NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NaoExportarRequisicaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.NaoExportarRequisicao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same three-way logic as EstornoHasValue: False stores NULL, and True stores False
            ' only when the column is NULL.
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.NaoExportarRequisicao)
            If value = False Then
                SetColumnValue(Columns.NaoExportarRequisicao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NaoExportarRequisicao, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer view of a nullable column; NULL reads 0.
    ''' </summary>
    <XmlAttribute("FK_ReqOrigemRegularizacao")> _
    Public Property FK_ReqOrigemRegularizacao() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_ReqOrigemRegularizacao)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReqOrigemRegularizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether FK_ReqOrigemRegularizacao is non-NULL, which separates NULL from a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ReqOrigemRegularizacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_ReqOrigemRegularizacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_ReqOrigemRegularizacao)
            If value = False Then
                SetColumnValue(Columns.FK_ReqOrigemRegularizacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_ReqOrigemRegularizacao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' MedidaRequisicao reads 0 for NULL.
    ''' </summary>
    <XmlAttribute("MedidaRequisicao")> _
    Public Property MedidaRequisicao() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.MedidaRequisicao)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.MedidaRequisicao, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether MedidaRequisicao is non-NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MedidaRequisicaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.MedidaRequisicao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.MedidaRequisicao)
            If value = False Then
                SetColumnValue(Columns.MedidaRequisicao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.MedidaRequisicao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fk_FonteFinanciamento reads 0 for NULL. The property name keeps the same lower-case k as its
    ''' column.
    ''' </summary>
    <XmlAttribute("Fk_FonteFinanciamento")> _
    Public Property Fk_FonteFinanciamento() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Fk_FonteFinanciamento)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_FonteFinanciamento, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether Fk_FonteFinanciamento is non-NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_FonteFinanciamentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Fk_FonteFinanciamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Fk_FonteFinanciamento)
            If value = False Then
                SetColumnValue(Columns.Fk_FonteFinanciamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Fk_FonteFinanciamento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a nullable Int32; NULL reads 0.
    ''' </summary>
    <XmlAttribute("RequisicaoExportadaIGEFENoMes")> _
    Public Property RequisicaoExportadaIGEFENoMes() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.RequisicaoExportadaIGEFENoMes)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.RequisicaoExportadaIGEFENoMes, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether RequisicaoExportadaIGEFENoMes is non-NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property RequisicaoExportadaIGEFENoMesHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.RequisicaoExportadaIGEFENoMes).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.RequisicaoExportadaIGEFENoMes)
            If value = False Then
                SetColumnValue(Columns.RequisicaoExportadaIGEFENoMes, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.RequisicaoExportadaIGEFENoMes, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A text column with no length bound in the schema. Its whole content is handled as one
    ''' String, and XmlAttribute puts it into a single attribute when serialized.
    ''' </summary>
    <XmlAttribute("DocumentoReqFundos")> _
    Public Property DocumentoReqFundos() As String
        Get
            Return GetColumnValue(Of String)(Columns.DocumentoReqFundos)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DocumentoReqFundos, value)
        End Set
    End Property

    ''' <summary>
    ''' Column limited to 255 characters in the schema.
    ''' </summary>
    <XmlAttribute("NomeDocumentoReqFundos")> _
    Public Property NomeDocumentoReqFundos() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeDocumentoReqFundos)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeDocumentoReqFundos, value)
        End Set
    End Property

    ''' <summary>
    ''' Column limited to 100 characters in the schema.
    ''' </summary>
    <XmlAttribute("TipoDocumentoReqFundos")> _
    Public Property TipoDocumentoReqFundos() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoDocumentoReqFundos)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoDocumentoReqFundos, value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedOn uses the same NULL-to-sentinel mapping as CreatedOn. A non-NULL value is known
    ''' only through DeletedOnHasValue.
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
    ''' Reports whether DeletedOn is non-NULL.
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
            ' False stores NULL. True on a NULL column stores the sentinel date, so the value read
            ' stays the same.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' DeletedBy has a 250-character limit, wider than CreatedBy and ModifiedBy.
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

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Each accessor reads a fixed position through Schema, which builds the table on demand. Index
    ''' 0 must remain the key column, since it is added first in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_RequisicaoFundosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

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

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRequisicaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property EstornoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property NaoExportarRequisicaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ReqOrigemRegularizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property MedidaRequisicaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property RequisicaoExportadaIGEFENoMesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property DocumentoReqFundosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property NomeDocumentoReqFundosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property TipoDocumentoReqFundosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 20 is the last of the 21 columns added. Any new accessor needs an index that
            ' matches its Add call.
            Return Schema.Columns(20)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' These are name constants for column access. The properties above pass them to GetColumnValue
    ''' and SetColumnValue, and each string must equal the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. This field fills
        ''' that need and is never read in this class.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are Public Shared fields rather than Const. They can be reassigned at run time,
        ''' and a change would redirect every property that reads the field.
        ''' </summary>
        Public Shared PK_RequisicaoFundos As String = "PK_RequisicaoFundos"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared Mes As String = "Mes"
        Public Shared NumeroRequisicao As String = "NumeroRequisicao"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Estorno As String = "Estorno"
        Public Shared NaoExportarRequisicao As String = "NaoExportarRequisicao"
        Public Shared FK_ReqOrigemRegularizacao As String = "FK_ReqOrigemRegularizacao"
        Public Shared MedidaRequisicao As String = "MedidaRequisicao"
        Public Shared Fk_FonteFinanciamento As String = "Fk_FonteFinanciamento"
        Public Shared RequisicaoExportadaIGEFENoMes As String = "RequisicaoExportadaIGEFENoMes"
        Public Shared DocumentoReqFundos As String = "DocumentoReqFundos"
        Public Shared NomeDocumentoReqFundos As String = "NomeDocumentoReqFundos"
        Public Shared TipoDocumentoReqFundos As String = "TipoDocumentoReqFundos"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure
#End Region

End Class
End Namespace
