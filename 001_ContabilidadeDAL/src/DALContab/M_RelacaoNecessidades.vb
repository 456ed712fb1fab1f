' Stands in for the generated SubSonic record of table dbo.M_RelacaoNecessidades, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_RelacaoNecessidades, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_RelacaoNecessidades
    Inherits SubSonic.ActiveRecord(Of M_RelacaoNecessidades)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' SetSQLProps runs first so the shared column list exists before SetDefaults fills values for
    ''' it; MarkNew then flags the instance as new rather than loaded from a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls InitSetDefaults: with False no
    ''' defaults are applied at all, and with True ForceDefaults is used instead. Either way the
    ''' instance is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ' Only reached when the caller asked for database defaults; SetSQLProps has already
            ' run, so the column list is in place.
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper, so the parameterless constructor and both loading constructors share one path
    ''' to SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row through the base class's LoadByKey; the schema declares
    ''' PK_RelacaoNecessidades as the key, so passing 42 asks for the row whose
    ''' PK_RelacaoNecessidades is 42. MarkNew is not called here, so the instance's new-or-loaded
    ''' state is left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        ' Defaults are applied before the load, not after, so values read from the row are not
        ' replaced by defaults afterwards.
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any one column; columnName is expected to be one of the names held in the Columns
    ''' structure, for example Columns.NumeroRelacao with the value 5.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Same order as the key constructor: schema first, then defaults, then the load.
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared, so the schema it sets up belongs to the type rather than to one instance; every
    ''' constructor calls it, and the guard inside GetTableSchema stops repeated calls from
    ''' rebuilding the table.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Shared entry point for the table description; each ...Column accessor below reads through
    ''' it, so those accessors work even before any instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' Lazy build: if no constructor has run yet, BaseSchema is still Nothing, and the
            ' first read of Schema builds it.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' After SetSQLProps this is the table assigned at the end of GetTableSchema.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table once. The ...Column properties below read Schema.Columns by
    ''' position, so the order of the Columns.Add calls must match them.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Once the schema is initialized the whole body is skipped, so the columns are added only
        ' on the first call for this type.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_RelacaoNecessidades", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts empty, so the first Add below lands at index 0.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Together with the name above, the table is addressed as dbo.M_RelacaoNecessidades.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_RelacaoNecessidades As New TableSchema.TableColumn(schemaTable)
            ' Column 0. It is the only column marked AutoIncrement and IsPrimaryKey, and the only
            ' one with IsNullable False, so the database supplies its value and the keyID
            ' constructor loads by it.
            colvarPK_RelacaoNecessidades.ColumnName = "PK_RelacaoNecessidades"
            colvarPK_RelacaoNecessidades.DataType = DbType.Int32
            colvarPK_RelacaoNecessidades.MaxLength = 0
            colvarPK_RelacaoNecessidades.AutoIncrement = True
            colvarPK_RelacaoNecessidades.IsNullable = False
            colvarPK_RelacaoNecessidades.IsPrimaryKey = True
            colvarPK_RelacaoNecessidades.IsForeignKey = False
            colvarPK_RelacaoNecessidades.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_RelacaoNecessidades)

            ' Column 1. Int32 and nullable, as is every column after the key; MaxLength stays 0
            ' for the non-string types, while each AnsiString column carries its own character
            ' limit.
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

            ' Column 3, Int32 and nullable.
            Dim colvarNumeroRelacao As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRelacao.ColumnName = "NumeroRelacao"
            colvarNumeroRelacao.DataType = DbType.Int32
            colvarNumeroRelacao.MaxLength = 0
            colvarNumeroRelacao.AutoIncrement = False
            colvarNumeroRelacao.IsNullable = True
            colvarNumeroRelacao.IsPrimaryKey = False
            colvarNumeroRelacao.IsForeignKey = False
            colvarNumeroRelacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRelacao)

            ' Column 4, the first text column: AnsiString limited to 100 characters.
            Dim colvarCodigoRelacao As New TableSchema.TableColumn(schemaTable)
            colvarCodigoRelacao.ColumnName = "CodigoRelacao"
            colvarCodigoRelacao.DataType = DbType.AnsiString
            colvarCodigoRelacao.MaxLength = 100
            colvarCodigoRelacao.AutoIncrement = False
            colvarCodigoRelacao.IsNullable = True
            colvarCodigoRelacao.IsPrimaryKey = False
            colvarCodigoRelacao.IsForeignKey = False
            colvarCodigoRelacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoRelacao)

            Dim colvarFK_Requisitante As New TableSchema.TableColumn(schemaTable)
            colvarFK_Requisitante.ColumnName = "FK_Requisitante"
            colvarFK_Requisitante.DataType = DbType.Int32
            colvarFK_Requisitante.MaxLength = 0
            colvarFK_Requisitante.AutoIncrement = False
            colvarFK_Requisitante.IsNullable = True
            colvarFK_Requisitante.IsPrimaryKey = False
            colvarFK_Requisitante.IsForeignKey = False
            colvarFK_Requisitante.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Requisitante)

            ' Column 6, the first of six DateTime columns: DataRelacao, DataEconomato,
            ' DataCabimento, DataAutorizacao, CreatedOn and ModifiedOn.
            Dim colvarDataRelacao As New TableSchema.TableColumn(schemaTable)
            colvarDataRelacao.ColumnName = "DataRelacao"
            colvarDataRelacao.DataType = DbType.DateTime
            colvarDataRelacao.MaxLength = 0
            colvarDataRelacao.AutoIncrement = False
            colvarDataRelacao.IsNullable = True
            colvarDataRelacao.IsPrimaryKey = False
            colvarDataRelacao.IsForeignKey = False
            colvarDataRelacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataRelacao)

            ' Column 7; at 500 characters this is the widest text column in the table.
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

            ' Column 8. The Economato, Cabimento and Autorizacao columns come as date-and-notes
            ' pairs at indices 8 to 13, with each notes column limited to 255 characters.
            Dim colvarDataEconomato As New TableSchema.TableColumn(schemaTable)
            colvarDataEconomato.ColumnName = "DataEconomato"
            colvarDataEconomato.DataType = DbType.DateTime
            colvarDataEconomato.MaxLength = 0
            colvarDataEconomato.AutoIncrement = False
            colvarDataEconomato.IsNullable = True
            colvarDataEconomato.IsPrimaryKey = False
            colvarDataEconomato.IsForeignKey = False
            colvarDataEconomato.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataEconomato)

            Dim colvarObservacoesEconomato As New TableSchema.TableColumn(schemaTable)
            colvarObservacoesEconomato.ColumnName = "ObservacoesEconomato"
            colvarObservacoesEconomato.DataType = DbType.AnsiString
            colvarObservacoesEconomato.MaxLength = 255
            colvarObservacoesEconomato.AutoIncrement = False
            colvarObservacoesEconomato.IsNullable = True
            colvarObservacoesEconomato.IsPrimaryKey = False
            colvarObservacoesEconomato.IsForeignKey = False
            colvarObservacoesEconomato.IsReadOnly = False
            schemaTable.Columns.Add(colvarObservacoesEconomato)

            Dim colvarDataCabimento As New TableSchema.TableColumn(schemaTable)
            colvarDataCabimento.ColumnName = "DataCabimento"
            colvarDataCabimento.DataType = DbType.DateTime
            colvarDataCabimento.MaxLength = 0
            colvarDataCabimento.AutoIncrement = False
            colvarDataCabimento.IsNullable = True
            colvarDataCabimento.IsPrimaryKey = False
            colvarDataCabimento.IsForeignKey = False
            colvarDataCabimento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataCabimento)

            Dim colvarObservacoesCabimento As New TableSchema.TableColumn(schemaTable)
            colvarObservacoesCabimento.ColumnName = "ObservacoesCabimento"
            colvarObservacoesCabimento.DataType = DbType.AnsiString
            colvarObservacoesCabimento.MaxLength = 255
            colvarObservacoesCabimento.AutoIncrement = False
            colvarObservacoesCabimento.IsNullable = True
            colvarObservacoesCabimento.IsPrimaryKey = False
            colvarObservacoesCabimento.IsForeignKey = False
            colvarObservacoesCabimento.IsReadOnly = False
            schemaTable.Columns.Add(colvarObservacoesCabimento)

            Dim colvarDataAutorizacao As New TableSchema.TableColumn(schemaTable)
            colvarDataAutorizacao.ColumnName = "DataAutorizacao"
            colvarDataAutorizacao.DataType = DbType.DateTime
            colvarDataAutorizacao.MaxLength = 0
            colvarDataAutorizacao.AutoIncrement = False
            colvarDataAutorizacao.IsNullable = True
            colvarDataAutorizacao.IsPrimaryKey = False
            colvarDataAutorizacao.IsForeignKey = False
            colvarDataAutorizacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataAutorizacao)

            Dim colvarObservacoesAutorizacao As New TableSchema.TableColumn(schemaTable)
            colvarObservacoesAutorizacao.ColumnName = "ObservacoesAutorizacao"
            colvarObservacoesAutorizacao.DataType = DbType.AnsiString
            colvarObservacoesAutorizacao.MaxLength = 255
            colvarObservacoesAutorizacao.AutoIncrement = False
            colvarObservacoesAutorizacao.IsNullable = True
            colvarObservacoesAutorizacao.IsPrimaryKey = False
            colvarObservacoesAutorizacao.IsForeignKey = False
            colvarObservacoesAutorizacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarObservacoesAutorizacao)

            ' Columns 14 to 17 are two DateTime columns and two AnsiString columns of 50
            ' characters; in this file they are written only through their own property setters.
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
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' Column 18, Int32 and nullable.
            Dim colvarFK_RelacaoNecessidadeSASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_RelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
            colvarFK_RelacaoNecessidadeSASE.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadeSASE.MaxLength = 0
            colvarFK_RelacaoNecessidadeSASE.AutoIncrement = False
            colvarFK_RelacaoNecessidadeSASE.IsNullable = True
            colvarFK_RelacaoNecessidadeSASE.IsPrimaryKey = False
            colvarFK_RelacaoNecessidadeSASE.IsForeignKey = False
            colvarFK_RelacaoNecessidadeSASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RelacaoNecessidadeSASE)

            Dim colvarFK_DestinatarioSaida As New TableSchema.TableColumn(schemaTable)
            colvarFK_DestinatarioSaida.ColumnName = "FK_DestinatarioSaida"
            colvarFK_DestinatarioSaida.DataType = DbType.Int32
            colvarFK_DestinatarioSaida.MaxLength = 0
            colvarFK_DestinatarioSaida.AutoIncrement = False
            colvarFK_DestinatarioSaida.IsNullable = True
            colvarFK_DestinatarioSaida.IsPrimaryKey = False
            colvarFK_DestinatarioSaida.IsForeignKey = False
            colvarFK_DestinatarioSaida.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_DestinatarioSaida)

            ' Column 20, the first of the two Boolean columns; the other is RelacaoSemProdutos at
            ' index 23.
            Dim colvarEncerrada As New TableSchema.TableColumn(schemaTable)
            colvarEncerrada.ColumnName = "Encerrada"
            colvarEncerrada.DataType = DbType.Boolean
            colvarEncerrada.MaxLength = 0
            colvarEncerrada.AutoIncrement = False
            colvarEncerrada.IsNullable = True
            colvarEncerrada.IsPrimaryKey = False
            colvarEncerrada.IsForeignKey = False
            colvarEncerrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarEncerrada)

            Dim colvarFK_TipoRelacaoNecessidades As New TableSchema.TableColumn(schemaTable)
            colvarFK_TipoRelacaoNecessidades.ColumnName = "FK_TipoRelacaoNecessidades"
            colvarFK_TipoRelacaoNecessidades.DataType = DbType.Int32
            colvarFK_TipoRelacaoNecessidades.MaxLength = 0
            colvarFK_TipoRelacaoNecessidades.AutoIncrement = False
            colvarFK_TipoRelacaoNecessidades.IsNullable = True
            colvarFK_TipoRelacaoNecessidades.IsPrimaryKey = False
            colvarFK_TipoRelacaoNecessidades.IsForeignKey = False
            colvarFK_TipoRelacaoNecessidades.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_TipoRelacaoNecessidades)

            ' Column 22, AnsiString limited to 250 characters.
            Dim colvarDescricaoTipoRelacaoNecessidades As New TableSchema.TableColumn(schemaTable)
            colvarDescricaoTipoRelacaoNecessidades.ColumnName = "DescricaoTipoRelacaoNecessidades"
            colvarDescricaoTipoRelacaoNecessidades.DataType = DbType.AnsiString
            colvarDescricaoTipoRelacaoNecessidades.MaxLength = 250
            colvarDescricaoTipoRelacaoNecessidades.AutoIncrement = False
            colvarDescricaoTipoRelacaoNecessidades.IsNullable = True
            colvarDescricaoTipoRelacaoNecessidades.IsPrimaryKey = False
            colvarDescricaoTipoRelacaoNecessidades.IsForeignKey = False
            colvarDescricaoTipoRelacaoNecessidades.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricaoTipoRelacaoNecessidades)

            Dim colvarRelacaoSemProdutos As New TableSchema.TableColumn(schemaTable)
            colvarRelacaoSemProdutos.ColumnName = "RelacaoSemProdutos"
            colvarRelacaoSemProdutos.DataType = DbType.Boolean
            colvarRelacaoSemProdutos.MaxLength = 0
            colvarRelacaoSemProdutos.AutoIncrement = False
            colvarRelacaoSemProdutos.IsNullable = True
            colvarRelacaoSemProdutos.IsPrimaryKey = False
            colvarRelacaoSemProdutos.IsForeignKey = False
            colvarRelacaoSemProdutos.IsReadOnly = False
            schemaTable.Columns.Add(colvarRelacaoSemProdutos)

            ' Column 24, the last one: 25 columns in all, so valid indices into Schema.Columns run
            ' from 0 to 24.
            Dim colvarMedida As New TableSchema.TableColumn(schemaTable)
            colvarMedida.ColumnName = "Medida"
            colvarMedida.DataType = DbType.Int32
            colvarMedida.MaxLength = 0
            colvarMedida.AutoIncrement = False
            colvarMedida.IsNullable = True
            colvarMedida.IsPrimaryKey = False
            colvarMedida.IsForeignKey = False
            colvarMedida.IsReadOnly = False
            schemaTable.Columns.Add(colvarMedida)

            ' BaseSchema is assigned only after all 25 columns are in place, which is what lets
            ' the Nothing check in Schema recognise a table that has not been built yet.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RelacaoNecessidades", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The key property reads a plain Integer with no nullable handling, which fits the only column
    ''' declared not nullable; like the other value properties it serializes as an XML attribute
    ''' named after its column.
    ''' </summary>
    <XmlAttribute("PK_RelacaoNecessidades")> _
    Public Property PK_RelacaoNecessidades() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_RelacaoNecessidades)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_RelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable Integer pattern, shared by every Int32 column except the key: the value is read as
    ''' Integer? and a missing value becomes the Integer default. A NULL FK_Escola reads 0 with
    ''' FK_EscolaHasValue False, while a stored 0 reads 0 with HasValue True, so only HasValue tells
    ''' the two apart.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If my_col_value Is Nothing Then
                ' In a function returning Integer, Return Nothing yields 0, not a null.
                Return Nothing
            Else
                ' This branch is reached only when the Integer? holds a number, so the conversion
                ' to Integer on return has a value to take.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter stores whatever Integer it is given, so this property cannot write NULL;
            ' FK_EscolaHasValue = False does that.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Marked XmlIgnore, so XML carries only the FK_Escola attribute; after a serialize and
    ''' deserialize round trip, a NULL comes back as a stored 0 with HasValue True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            ' True exactly when the stored Integer? holds a value.
            If Not GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that setting True can tell whether there is a
            ' number to keep.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If value = False Then
                ' False writes NULL whatever was there; a FK_Escola of 7 becomes NULL and then
                ' reads 0.
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' True fills 0 only when the column is NULL, and an existing number is kept: from
                ' NULL, setting True gives 0 with HasValue True; from 7, setting True leaves 7.
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Integer? pattern: a NULL AnoEconomico reads 0, and AnoEconomicoHasValue is the only way
    ''' to separate it from a stored 0.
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
            ' Any Integer, including 0 or a negative number, is stored as given; no range check is
            ' made here.
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as FK_EscolaHasValue: False clears the column to NULL, and True fills 0 only when
    ''' it is NULL.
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
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Integer? pattern; a row holding NumeroRelacao 3 reads 3 with NumeroRelacaoHasValue
    ''' True, and a NULL reads 0 with it False.
    ''' </summary>
    <XmlAttribute("NumeroRelacao")> _
    Public Property NumeroRelacao() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRelacao)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRelacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting NumeroRelacaoHasValue False and then True turns a stored 3 into 0, because the False
    ''' step has already cleared it.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroRelacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRelacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRelacao)
            If value = False Then
                SetColumnValue(Columns.NumeroRelacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRelacao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text columns have no HasValue companion: the result of GetColumnValue(Of String) is returned
    ''' as it is, with no replacement for NULL like the one the number, flag and date properties
    ''' make.
    ''' </summary>
    <XmlAttribute("CodigoRelacao")> _
    Public Property CodigoRelacao() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoRelacao)
        End Get
        Set(ByVal value As String)
            ' No length check is made here; the schema gives CodigoRelacao a limit of 100
            ' characters.
            SetColumnValue(Columns.CodigoRelacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Same Integer? pattern; a NULL FK_Requisitante reads 0, indistinguishable from a stored 0
    ''' without FK_RequisitanteHasValue.
    ''' </summary>
    <XmlAttribute("FK_Requisitante")> _
    Public Property FK_Requisitante() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Requisitante)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Requisitante, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills 0 only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RequisitanteHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Requisitante).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Requisitante)
            If value = False Then
                SetColumnValue(Columns.FK_Requisitante, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Requisitante, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime pattern: a NULL reads as New DateTime(1900, 1, 1). A row with no DataRelacao reads
    ''' that date with DataRelacaoHasValue False, while a row that truly stores that date reads the
    ''' same date with HasValue True.
    ''' </summary>
    <XmlAttribute("DataRelacao")> _
    Public Property DataRelacao() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataRelacao)
            If my_col_value Is Nothing Then
                ' A new DateTime value is built on each read of a NULL column; nothing is cached.
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' The given date is stored as a value even when it is the 1900 placeholder, which from
            ' then on counts as a real date.
            SetColumnValue(Columns.DataRelacao, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore leaves only the DataRelacao attribute in XML, so a NULL serializes as the 1900
    ''' date and deserializes as a stored date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataRelacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataRelacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataRelacao)
            If value = False Then
                SetColumnValue(Columns.DataRelacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' From NULL, setting True stores the same 1900 date that the getter already
                ' reported, so DataRelacao reads the same before and after while
                ' DataRelacaoHasValue changes from False to True.
                SetColumnValue(Columns.DataRelacao, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text pass-through like CodigoRelacao; the schema limit is 500 characters.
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
    ''' Same DateTime pattern: a NULL DataEconomato reads 1 January 1900, and DataEconomatoHasValue
    ''' separates it from a stored date.
    ''' </summary>
    <XmlAttribute("DataEconomato")> _
    Public Property DataEconomato() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataEconomato)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataEconomato, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills the 1900 date only when the column is NULL, keeping any
    ''' existing date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataEconomatoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataEconomato).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataEconomato)
            If value = False Then
                SetColumnValue(Columns.DataEconomato, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DataEconomato, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text pass-through; the schema limit is 255 characters.
    ''' </summary>
    <XmlAttribute("ObservacoesEconomato")> _
    Public Property ObservacoesEconomato() As String
        Get
            Return GetColumnValue(Of String)(Columns.ObservacoesEconomato)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesEconomato, value)
        End Set
    End Property

    ''' <summary>
    ''' Same DateTime pattern; a NULL DataCabimento and a stored 1 January 1900 read alike here.
    ''' </summary>
    <XmlAttribute("DataCabimento")> _
    Public Property DataCabimento() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataCabimento, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills the 1900 date only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataCabimentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataCabimento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
            If value = False Then
                SetColumnValue(Columns.DataCabimento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text pass-through; the schema limit is 255 characters.
    ''' </summary>
    <XmlAttribute("ObservacoesCabimento")> _
    Public Property ObservacoesCabimento() As String
        Get
            Return GetColumnValue(Of String)(Columns.ObservacoesCabimento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesCabimento, value)
        End Set
    End Property

    ''' <summary>
    ''' Same DateTime pattern; DataAutorizacaoHasValue is needed to tell whether a date was ever
    ''' set.
    ''' </summary>
    <XmlAttribute("DataAutorizacao")> _
    Public Property DataAutorizacao() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills the 1900 date only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataAutorizacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataAutorizacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
            If value = False Then
                SetColumnValue(Columns.DataAutorizacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text pass-through; the schema limit is 255 characters.
    ''' </summary>
    <XmlAttribute("ObservacoesAutorizacao")> _
    Public Property ObservacoesAutorizacao() As String
        Get
            Return GetColumnValue(Of String)(Columns.ObservacoesAutorizacao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Same DateTime pattern as the other date columns; a NULL CreatedOn reads 1 January 1900.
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
    ''' False clears to NULL; True fills the 1900 date only when the column is NULL.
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
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text pass-through; the schema limit is 50 characters.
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
    ''' Same DateTime pattern; a NULL ModifiedOn reads 1 January 1900.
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
    ''' False clears to NULL; True fills the 1900 date only when the column is NULL.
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
    ''' Text pass-through; the schema limit is 50 characters.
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
    ''' Same Integer? pattern; a NULL reads 0.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
    Public Property FK_RelacaoNecessidadeSASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills 0 only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE)
            If value = False Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Integer? pattern; a NULL FK_DestinatarioSaida reads 0.
    ''' </summary>
    <XmlAttribute("FK_DestinatarioSaida")> _
    Public Property FK_DestinatarioSaida() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_DestinatarioSaida)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_DestinatarioSaida, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills 0 only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_DestinatarioSaidaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_DestinatarioSaida).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_DestinatarioSaida)
            If value = False Then
                SetColumnValue(Columns.FK_DestinatarioSaida, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_DestinatarioSaida, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean pattern: a NULL reads False, so an Encerrada of False may mean NULL or a stored
    ''' False, and EncerradaHasValue separates the two.
    ''' </summary>
    <XmlAttribute("Encerrada")> _
    Public Property Encerrada() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.Encerrada)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Stores True or False; this setter cannot write NULL.
            SetColumnValue(Columns.Encerrada, value)
        End Set
    End Property

    ''' <summary>
    ''' Marked XmlIgnore, so a NULL Encerrada serializes as False and comes back as a stored False.
    ''' </summary>
    <XmlIgnore()> _
    Public Property EncerradaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.Encerrada).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.Encerrada)
            If value = False Then
                ' Clears even a stored True, after which Encerrada reads False.
                SetColumnValue(Columns.Encerrada, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' From NULL, True stores False, the same value the getter already showed, so only
                ' EncerradaHasValue changes.
                SetColumnValue(Columns.Encerrada, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Integer? pattern; a NULL reads 0.
    ''' </summary>
    <XmlAttribute("FK_TipoRelacaoNecessidades")> _
    Public Property FK_TipoRelacaoNecessidades() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_TipoRelacaoNecessidades)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_TipoRelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills 0 only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_TipoRelacaoNecessidadesHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_TipoRelacaoNecessidades).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_TipoRelacaoNecessidades)
            If value = False Then
                SetColumnValue(Columns.FK_TipoRelacaoNecessidades, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_TipoRelacaoNecessidades, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text pass-through; the schema limit is 250 characters.
    ''' </summary>
    <XmlAttribute("DescricaoTipoRelacaoNecessidades")> _
    Public Property DescricaoTipoRelacaoNecessidades() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoTipoRelacaoNecessidades)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoTipoRelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' Same Boolean pattern as Encerrada: a NULL RelacaoSemProdutos reads False.
    ''' </summary>
    <XmlAttribute("RelacaoSemProdutos")> _
    Public Property RelacaoSemProdutos() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.RelacaoSemProdutos)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RelacaoSemProdutos, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True stores False only when the column is NULL, keeping a stored True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property RelacaoSemProdutosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.RelacaoSemProdutos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.RelacaoSemProdutos)
            If value = False Then
                SetColumnValue(Columns.RelacaoSemProdutos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.RelacaoSemProdutos, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last value property, with the same Integer? pattern: a NULL Medida reads 0.
    ''' </summary>
    <XmlAttribute("Medida")> _
    Public Property Medida() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Medida)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Medida, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL; True fills 0 only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MedidaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Medida).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Medida)
            If value = False Then
                SetColumnValue(Columns.Medida, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Medida, 0)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Each accessor returns a fixed index into Schema.Columns and goes through Schema, so the
    ''' first call builds the table if no instance has done so yet.
    ''' </summary>
    Public Shared ReadOnly Property PK_RelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is the first Add in GetTableSchema, the key column.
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
            ' Index 2, AnoEconomico, the third column added.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRelacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoRelacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisitanteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DataRelacaoColumn() As TableSchema.TableColumn
        Get
            ' Index 6, DataRelacao, the first DateTime column added.
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property DataEconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesEconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 14, CreatedOn.
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadeSASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property FK_DestinatarioSaidaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property EncerradaColumn() As TableSchema.TableColumn
        Get
            ' Index 20, Encerrada.
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property FK_TipoRelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoTipoRelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property RelacaoSemProdutosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property MedidaColumn() As TableSchema.TableColumn
        Get
            ' Index 24 is the last; a new column would have to be added after Medida in
            ' GetTableSchema and given index 25 here.
            Return Schema.Columns(24)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings used by every property's GetColumnValue and SetColumnValue call; each
    ''' one has to equal the ColumnName set in GetTableSchema, or the property would name a column
    ''' the schema does not have.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member; x fills that role,
        ''' and no code here reads it.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Shared fields read on every property access; their values are the column names exactly
        ''' as spelled in the schema.
        ''' </summary>
        Public Shared PK_RelacaoNecessidades As String = "PK_RelacaoNecessidades"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared NumeroRelacao As String = "NumeroRelacao"
        Public Shared CodigoRelacao As String = "CodigoRelacao"
        Public Shared FK_Requisitante As String = "FK_Requisitante"
        Public Shared DataRelacao As String = "DataRelacao"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared DataEconomato As String = "DataEconomato"
        Public Shared ObservacoesEconomato As String = "ObservacoesEconomato"
        Public Shared DataCabimento As String = "DataCabimento"
        Public Shared ObservacoesCabimento As String = "ObservacoesCabimento"
        Public Shared DataAutorizacao As String = "DataAutorizacao"
        Public Shared ObservacoesAutorizacao As String = "ObservacoesAutorizacao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
        Public Shared FK_DestinatarioSaida As String = "FK_DestinatarioSaida"
        Public Shared Encerrada As String = "Encerrada"
        Public Shared FK_TipoRelacaoNecessidades As String = "FK_TipoRelacaoNecessidades"
        Public Shared DescricaoTipoRelacaoNecessidades As String = "DescricaoTipoRelacaoNecessidades"
        Public Shared RelacaoSemProdutos As String = "RelacaoSemProdutos"
        ''' <summary>
        ''' Medida closes the list, matching the last column added in GetTableSchema.
        ''' </summary>
        Public Shared Medida As String = "Medida"
    End Structure
#End Region

End Class
End Namespace
