' Stands in for the generated SubSonic record of table dbo.M_FolhaCofre, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_FolhaCofre, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_FolhaCofre
    Inherits SubSonic.ActiveRecord(Of M_FolhaCofre)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Constructor for a new, unsaved row. SetSQLProps runs first so the twenty-column schema
    ''' exists before SetDefaults fills each column with its default value. MarkNew comes last and
    ''' flags the record so that a later save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor for a new row that skips SetDefaults. When useDatabaseDefaults is True,
    ''' ForceDefaults is applied instead. When it is False, the columns are left as they stand after
    ''' SetSQLProps. In both cases MarkNew flags the record for insert.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Private wrapper, so the parameterless constructor and both loading constructors share one
    ''' default-filling step. The Boolean constructor does not call it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Constructor that loads an existing row through LoadByKey, matching keyID against the primary
    ''' key PK_FolhaCofre. The schema has to be built first, because the key column is taken from
    ''' it. Defaults are applied before the load runs.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Constructor that loads by any column. columnName should be one of the Columns names. For
    ''' example, New M_FolhaCofre(Columns.AnoEconomico, 2020) passes AnoEconomico and 2020 to
    ''' LoadByParam.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared entry point that every constructor calls before anything else. After the first call,
    ''' GetTableSchema returns at once because the schema is already initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Lazily built table description. The first read builds it through SetSQLProps and later reads
    ''' return the same BaseSchema. The twenty ...Column accessors read through here, so they can be
    ''' used without an instance.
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
        ' Guard so the twenty columns are described and AddSchema is called only once. Without it,
        ' every new record would rebuild the list and register the table with the provider again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_FolhaCofre", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty and is filled by the Add calls below. Their order fixes
            ' indexes 0 to 19 used by the ...Column accessors: PK_FolhaCofre is 0 and NumMovimento
            ' is 19.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_FolhaCofre As New TableSchema.TableColumn(schemaTable)
            colvarPK_FolhaCofre.ColumnName = "PK_FolhaCofre"
            colvarPK_FolhaCofre.DataType = DbType.Int32
            colvarPK_FolhaCofre.MaxLength = 0
            ' The primary key is the only column marked AutoIncrement and non-nullable, which
            ' marks it as generated by the database. It is the column LoadByKey matches.
            colvarPK_FolhaCofre.AutoIncrement = True
            colvarPK_FolhaCofre.IsNullable = False
            colvarPK_FolhaCofre.IsPrimaryKey = True
            colvarPK_FolhaCofre.IsForeignKey = False
            colvarPK_FolhaCofre.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_FolhaCofre)

            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            ' FK_Escola and the other FK_ columns are plain nullable Int32 columns with
            ' IsForeignKey False, so this schema records no link from them to other tables.
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            ' AnoEconomico is stored as a nullable Int32. Its property reports NULL as 0, so only
            ' AnoEconomicoHasValue tells a missing value from a stored 0.
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEconomico)

            Dim colvarFK_TipoMovimentoFolhaCofre As New TableSchema.TableColumn(schemaTable)
            colvarFK_TipoMovimentoFolhaCofre.ColumnName = "FK_TipoMovimentoFolhaCofre"
            ' Nullable Int32 added fourth, so FK_TipoMovimentoFolhaCofreColumn reads index 3.
            colvarFK_TipoMovimentoFolhaCofre.DataType = DbType.Int32
            colvarFK_TipoMovimentoFolhaCofre.MaxLength = 0
            colvarFK_TipoMovimentoFolhaCofre.AutoIncrement = False
            colvarFK_TipoMovimentoFolhaCofre.IsNullable = True
            colvarFK_TipoMovimentoFolhaCofre.IsPrimaryKey = False
            colvarFK_TipoMovimentoFolhaCofre.IsForeignKey = False
            colvarFK_TipoMovimentoFolhaCofre.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_TipoMovimentoFolhaCofre)

            Dim colvarData As New TableSchema.TableColumn(schemaTable)
            colvarData.ColumnName = "Data"
            ' Data is the first of four nullable DateTime columns (Data, CreatedOn, ModifiedOn,
            ' DataLevantamento). Each property reports NULL as 1 January 1900.
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = False
            colvarData.IsNullable = True
            colvarData.IsPrimaryKey = False
            colvarData.IsForeignKey = False
            colvarData.IsReadOnly = False
            schemaTable.Columns.Add(colvarData)

            Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            ' Descricao is non-Unicode text with a recorded width of 255. The other string columns
            ' record 50.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)

            Dim colvarNumeroDocumento As New TableSchema.TableColumn(schemaTable)
            colvarNumeroDocumento.ColumnName = "NumeroDocumento"
            ' NumeroDocumento is numeric (Int32), whereas NumMovimento further down is a
            ' 50-character AnsiString. They are read through Integer and String properties
            ' respectively.
            colvarNumeroDocumento.DataType = DbType.Int32
            colvarNumeroDocumento.MaxLength = 0
            colvarNumeroDocumento.AutoIncrement = False
            colvarNumeroDocumento.IsNullable = True
            colvarNumeroDocumento.IsPrimaryKey = False
            colvarNumeroDocumento.IsForeignKey = False
            colvarNumeroDocumento.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroDocumento)

            Dim colvarColunaCaixa As New TableSchema.TableColumn(schemaTable)
            colvarColunaCaixa.ColumnName = "ColunaCaixa"
            ' ColunaCaixa is a 50-character AnsiString. As a string column, it has no HasValue
            ' companion and reads NULL as Nothing.
            colvarColunaCaixa.DataType = DbType.AnsiString
            colvarColunaCaixa.MaxLength = 50
            colvarColunaCaixa.AutoIncrement = False
            colvarColunaCaixa.IsNullable = True
            colvarColunaCaixa.IsPrimaryKey = False
            colvarColunaCaixa.IsForeignKey = False
            colvarColunaCaixa.IsReadOnly = False
            schemaTable.Columns.Add(colvarColunaCaixa)

            Dim colvarEscolaDebito As New TableSchema.TableColumn(schemaTable)
            colvarEscolaDebito.ColumnName = "EscolaDebito"
            ' EscolaDebito, EscolaCredito, CaixaDebito and CaixaCredito are four nullable Double
            ' columns at indexes 8 to 11. Each reads NULL as 0.0 and has its own ...HasValue
            ' property.
            colvarEscolaDebito.DataType = DbType.Double
            colvarEscolaDebito.MaxLength = 0
            colvarEscolaDebito.AutoIncrement = False
            colvarEscolaDebito.IsNullable = True
            colvarEscolaDebito.IsPrimaryKey = False
            colvarEscolaDebito.IsForeignKey = False
            colvarEscolaDebito.IsReadOnly = False
            schemaTable.Columns.Add(colvarEscolaDebito)

            Dim colvarEscolaCredito As New TableSchema.TableColumn(schemaTable)
            colvarEscolaCredito.ColumnName = "EscolaCredito"
            colvarEscolaCredito.DataType = DbType.Double
            colvarEscolaCredito.MaxLength = 0
            colvarEscolaCredito.AutoIncrement = False
            colvarEscolaCredito.IsNullable = True
            colvarEscolaCredito.IsPrimaryKey = False
            colvarEscolaCredito.IsForeignKey = False
            colvarEscolaCredito.IsReadOnly = False
            schemaTable.Columns.Add(colvarEscolaCredito)

            Dim colvarCaixaDebito As New TableSchema.TableColumn(schemaTable)
            colvarCaixaDebito.ColumnName = "CaixaDebito"
            colvarCaixaDebito.DataType = DbType.Double
            colvarCaixaDebito.MaxLength = 0
            colvarCaixaDebito.AutoIncrement = False
            colvarCaixaDebito.IsNullable = True
            colvarCaixaDebito.IsPrimaryKey = False
            colvarCaixaDebito.IsForeignKey = False
            colvarCaixaDebito.IsReadOnly = False
            schemaTable.Columns.Add(colvarCaixaDebito)

            Dim colvarCaixaCredito As New TableSchema.TableColumn(schemaTable)
            colvarCaixaCredito.ColumnName = "CaixaCredito"
            colvarCaixaCredito.DataType = DbType.Double
            colvarCaixaCredito.MaxLength = 0
            colvarCaixaCredito.AutoIncrement = False
            colvarCaixaCredito.IsNullable = True
            colvarCaixaCredito.IsPrimaryKey = False
            colvarCaixaCredito.IsForeignKey = False
            colvarCaixaCredito.IsReadOnly = False
            schemaTable.Columns.Add(colvarCaixaCredito)

            Dim colvarFK_FolhaCofreInicial As New TableSchema.TableColumn(schemaTable)
            colvarFK_FolhaCofreInicial.ColumnName = "FK_FolhaCofreInicial"
            ' FK_FolhaCofreInicial is a nullable Int32 at index 12. The schema does not mark it as
            ' a key of any kind.
            colvarFK_FolhaCofreInicial.DataType = DbType.Int32
            colvarFK_FolhaCofreInicial.MaxLength = 0
            colvarFK_FolhaCofreInicial.AutoIncrement = False
            colvarFK_FolhaCofreInicial.IsNullable = True
            colvarFK_FolhaCofreInicial.IsPrimaryKey = False
            colvarFK_FolhaCofreInicial.IsForeignKey = False
            colvarFK_FolhaCofreInicial.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_FolhaCofreInicial)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn and CreatedBy follow the debit and credit columns, at indexes 13 and 14.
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

            Dim colvarDataLevantamento As New TableSchema.TableColumn(schemaTable)
            colvarDataLevantamento.ColumnName = "DataLevantamento"
            ' DataLevantamento is added after the audit columns, so its index is 17, not next to
            ' Data at 4.
            colvarDataLevantamento.DataType = DbType.DateTime
            colvarDataLevantamento.MaxLength = 0
            colvarDataLevantamento.AutoIncrement = False
            colvarDataLevantamento.IsNullable = True
            colvarDataLevantamento.IsPrimaryKey = False
            colvarDataLevantamento.IsForeignKey = False
            colvarDataLevantamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataLevantamento)

            Dim colvarGrupoKey As New TableSchema.TableColumn(schemaTable)
            colvarGrupoKey.ColumnName = "GrupoKey"
            ' GrupoKey and NumMovimento are the last two Adds, at indexes 18 and 19. Both are
            ' 50-character AnsiString columns.
            colvarGrupoKey.DataType = DbType.AnsiString
            colvarGrupoKey.MaxLength = 50
            colvarGrupoKey.AutoIncrement = False
            colvarGrupoKey.IsNullable = True
            colvarGrupoKey.IsPrimaryKey = False
            colvarGrupoKey.IsForeignKey = False
            colvarGrupoKey.IsReadOnly = False
            schemaTable.Columns.Add(colvarGrupoKey)

            Dim colvarNumMovimento As New TableSchema.TableColumn(schemaTable)
            colvarNumMovimento.ColumnName = "NumMovimento"
            colvarNumMovimento.DataType = DbType.AnsiString
            colvarNumMovimento.MaxLength = 50
            colvarNumMovimento.AutoIncrement = False
            colvarNumMovimento.IsNullable = True
            colvarNumMovimento.IsPrimaryKey = False
            colvarNumMovimento.IsForeignKey = False
            colvarNumMovimento.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumMovimento)

            ' From this assignment on, Schema returns this table instead of rebuilding it. The
            ' table is then registered with the "SubSonicProviderContabilidade" provider under the
            ' name M_FolhaCofre, so the provider can resolve it by table name.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_FolhaCofre", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The primary key is read with GetColumnValue(Of Integer) because the column is declared
    ''' non-nullable, and it has no HasValue companion.
    ''' </summary>
    <XmlAttribute("PK_FolhaCofre")> _
    Public Property PK_FolhaCofre() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_FolhaCofre)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_FolhaCofre, value)
        End Set
    End Property

    ''' <summary>
    ''' The value is read as Integer?, and Return Nothing from an Integer property yields 0, so NULL
    ''' and a stored 0 both read as 0. The setter always stores a number; to write NULL, set
    ''' FK_EscolaHasValue to False.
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
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Setter cases: False always writes NULL. True writes 0 only when the column is currently
    ''' NULL. True on a column already holding, say, 4 leaves the 4 in place.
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
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: a row with AnoEconomico NULL reads 0 here and AnoEconomicoHasValue reads False.
    ''' After AnoEconomico = 2020, both report a value.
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
    ''' Same NULL-as-0 rule as the other nullable Integer columns.
    ''' FK_TipoMovimentoFolhaCofreHasValue writes or tests NULL.
    ''' </summary>
    <XmlAttribute("FK_TipoMovimentoFolhaCofre")> _
    Public Property FK_TipoMovimentoFolhaCofre() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofre)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_TipoMovimentoFolhaCofre, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_TipoMovimentoFolhaCofreHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofre).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofre)
            If value = False Then
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofre, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofre, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL is reported as New DateTime(1900, 1, 1). A stored 1 January 1900 reads the same, so
    ''' DataHasValue is the only way to tell them apart.
    ''' </summary>
    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.Data)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.Data, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True on a NULL Data writes 1 January 1900, the same date the getter already
    ''' reports. The visible value is unchanged, but the column is no longer NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.Data).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.Data)
            If value = False Then
                SetColumnValue(Columns.Data, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed straight through with no substitute value: NULL reads back as Nothing, and the setter
    ''' stores whatever string it is given.
    ''' </summary>
    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0 rule. A document number of 0 cannot be told from NULL without
    ''' NumeroDocumentoHasValue.
    ''' </summary>
    <XmlAttribute("NumeroDocumento")> _
    Public Property NumeroDocumento() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroDocumento)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroDocumento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroDocumentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroDocumento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroDocumento)
            If value = False Then
                SetColumnValue(Columns.NumeroDocumento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroDocumento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed straight through like Descricao: NULL reads as Nothing.
    ''' </summary>
    <XmlAttribute("ColunaCaixa")> _
    Public Property ColunaCaixa() As String
        Get
            Return GetColumnValue(Of String)(Columns.ColunaCaixa)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ColunaCaixa, value)
        End Set
    End Property

    ''' <summary>
    ''' Example: with NULL stored, EscolaDebito returns 0.0. After EscolaDebito = 150.75 it returns
    ''' 150.75, and EscolaDebitoHasValue becomes True.
    ''' </summary>
    <XmlAttribute("EscolaDebito")> _
    Public Property EscolaDebito() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.EscolaDebito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.EscolaDebito, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True on a NULL EscolaDebito stores 0, so the getter still returns 0.0 but
    ''' the column is no longer NULL. Setting it to True again leaves any stored amount untouched.
    ''' </summary>
    <XmlIgnore()> _
    Public Property EscolaDebitoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.EscolaDebito).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.EscolaDebito)
            If value = False Then
                SetColumnValue(Columns.EscolaDebito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.EscolaDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0.0 rule as EscolaDebito. EscolaCreditoHasValue tells NULL from a stored 0.
    ''' </summary>
    <XmlAttribute("EscolaCredito")> _
    Public Property EscolaCredito() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.EscolaCredito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.EscolaCredito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EscolaCreditoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.EscolaCredito).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.EscolaCredito)
            If value = False Then
                SetColumnValue(Columns.EscolaCredito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.EscolaCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0.0 rule. CaixaDebitoHasValue tells NULL from a stored 0.
    ''' </summary>
    <XmlAttribute("CaixaDebito")> _
    Public Property CaixaDebito() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.CaixaDebito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.CaixaDebito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CaixaDebitoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.CaixaDebito).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.CaixaDebito)
            If value = False Then
                SetColumnValue(Columns.CaixaDebito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.CaixaDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0.0 rule. CaixaCreditoHasValue tells NULL from a stored 0.
    ''' </summary>
    <XmlAttribute("CaixaCredito")> _
    Public Property CaixaCredito() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.CaixaCredito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.CaixaCredito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CaixaCreditoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.CaixaCredito).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.CaixaCredito)
            If value = False Then
                SetColumnValue(Columns.CaixaCredito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.CaixaCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0 rule. A NULL FK_FolhaCofreInicial reads 0, and FK_FolhaCofreInicialHasValue
    ''' reads False.
    ''' </summary>
    <XmlAttribute("FK_FolhaCofreInicial")> _
    Public Property FK_FolhaCofreInicial() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreInicial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreInicial, value)
        End Set
    End Property

    ''' <summary>
    ''' False writes NULL. True writes 0 only if the column is NULL, leaving an existing reference
    ''' in place.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaCofreInicialHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreInicial).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreInicial)
            If value = False Then
                SetColumnValue(Columns.FK_FolhaCofreInicial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_FolhaCofreInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 1900-01-01 rule as Data. CreatedOnHasValue tells NULL from that date.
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
    ''' NULL reads back as Nothing. There is no HasValue companion for string columns.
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
    ''' Same 1900-01-01 rule. ModifiedOnHasValue tells NULL from that date.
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
    ''' Same 1900-01-01 rule as the other DateTime columns. DataLevantamentoHasValue is the only
    ''' test for NULL.
    ''' </summary>
    <XmlAttribute("DataLevantamento")> _
    Public Property DataLevantamento() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataLevantamento)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataLevantamento, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a NULL column writes 1 January 1900, matching what the getter reports. False always
    ''' writes NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataLevantamentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataLevantamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataLevantamento)
            If value = False Then
                SetColumnValue(Columns.DataLevantamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DataLevantamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String passed through unchanged. NULL reads as Nothing.
    ''' </summary>
    <XmlAttribute("GrupoKey")> _
    Public Property GrupoKey() As String
        Get
            Return GetColumnValue(Of String)(Columns.GrupoKey)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.GrupoKey, value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as text even though NumeroDocumento is an Integer. NULL reads as Nothing.
    ''' </summary>
    <XmlAttribute("NumMovimento")> _
    Public Property NumMovimento() As String
        Get
            Return GetColumnValue(Of String)(Columns.NumMovimento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NumMovimento, value)
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Index 0 holds PK_FolhaCofre, the first Add in GetTableSchema. Reading Schema here builds the
    ''' schema if no instance has done so yet.
    ''' </summary>
    Public Shared ReadOnly Property PK_FolhaCofreColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property FK_TipoMovimentoFolhaCofreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' Index 4 follows the Add order: 0 PK_FolhaCofre, 1 FK_Escola, 2 AnoEconomico, 3
    ''' FK_TipoMovimentoFolhaCofre, 4 Data.
    ''' </summary>
    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroDocumentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ColunaCaixaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' Indexes 8 to 11 are EscolaDebito, EscolaCredito, CaixaDebito and CaixaCredito, in that Add
    ''' order.
    ''' </summary>
    Public Shared ReadOnly Property EscolaDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property EscolaCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CaixaDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property CaixaCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolhaCofreInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    ''' <summary>
    ''' Index 17 is DataLevantamento because it was added after ModifiedBy (16), not beside Data.
    ''' </summary>
    Public Shared ReadOnly Property DataLevantamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property GrupoKeyColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    ''' <summary>
    ''' Index 19 is the last of twenty columns. A new column needs an Add in GetTableSchema, a
    ''' Columns entry and an accessor at index 20.
    ''' </summary>
    Public Shared ReadOnly Property NumMovimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings used as keys by GetColumnValue and SetColumnValue, and with the
    ''' (columnName, columnValue) constructor. Each must equal the ColumnName given in
    ''' GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one non-Shared member; x fills that
        ''' requirement, since every name below is Shared.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_FolhaCofre As String = "PK_FolhaCofre"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FK_TipoMovimentoFolhaCofre As String = "FK_TipoMovimentoFolhaCofre"
        Public Shared Data As String = "Data"
        Public Shared Descricao As String = "Descricao"
        Public Shared NumeroDocumento As String = "NumeroDocumento"
        Public Shared ColunaCaixa As String = "ColunaCaixa"
        Public Shared EscolaDebito As String = "EscolaDebito"
        Public Shared EscolaCredito As String = "EscolaCredito"
        Public Shared CaixaDebito As String = "CaixaDebito"
        Public Shared CaixaCredito As String = "CaixaCredito"
        Public Shared FK_FolhaCofreInicial As String = "FK_FolhaCofreInicial"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DataLevantamento As String = "DataLevantamento"
        Public Shared GrupoKey As String = "GrupoKey"
        Public Shared NumMovimento As String = "NumMovimento"
    End Structure
#End Region

End Class
End Namespace
