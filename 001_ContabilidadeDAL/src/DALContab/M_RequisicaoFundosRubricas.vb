' Stands in for the generated SubSonic record of table dbo.M_RequisicaoFundosRubricas, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_RequisicaoFundosRubricas, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_RequisicaoFundosRubricas
    Inherits SubSonic.ActiveRecord(Of M_RequisicaoFundosRubricas)
#Region " Default Settings "
#Region " Constructors "
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, the base class ForceDefaults runs in place of the
    ''' SetDefaults route that the parameterless constructor takes. When it is False, no default
    ''' step runs at all, so column values start as the base class leaves them. In both cases the
    ''' row is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' The parameterless, key and column-value constructors all pass through here to reach the base
    ''' SetDefaults. The Boolean constructor does not.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value, PK_RequisicaoFundosRubrica. Defaults are
    ''' applied before the load, so any column the load fills overwrites its default. MarkNew is not
    ''' called here, so whether the instance counts as new is left to LoadByKey in the base class.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching one column against one value, for example New
    ''' M_RequisicaoFundosRubricas(Columns.FK_RequisicaoFundos, 7). The name should be one of the
    ''' strings in the Columns structure. What happens when several rows or no row match is decided
    ''' by LoadByParam in the base class.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Every constructor and the Schema property call this, so the table description exists before
    ''' any instance or static accessor needs it. Repeat calls cost little because GetTableSchema
    ''' does nothing once the schema is initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' This covers the case where a static accessor such as ValorColumn is read before any
            ' instance has been constructed. Later reads skip straight to the stored BaseSchema.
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
        ' This guard builds the column list and registers it with the provider once per type.
        ' Without it, each construction would rebuild the collection and add the schema to the
        ' provider again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_RequisicaoFundosRubricas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty. Positions 0 to 18 come purely from the order of the Add
            ' calls that follow.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_RequisicaoFundosRubrica As New TableSchema.TableColumn(schemaTable)
            colvarPK_RequisicaoFundosRubrica.ColumnName = "PK_RequisicaoFundosRubrica"
            colvarPK_RequisicaoFundosRubrica.DataType = DbType.Int32
            colvarPK_RequisicaoFundosRubrica.MaxLength = 0
            ' AutoIncrement together with IsNullable False marks this as the identity key, whose
            ' value comes from the database on insert rather than from the caller.
            colvarPK_RequisicaoFundosRubrica.AutoIncrement = True
            colvarPK_RequisicaoFundosRubrica.IsNullable = False
            colvarPK_RequisicaoFundosRubrica.IsPrimaryKey = True
            colvarPK_RequisicaoFundosRubrica.IsForeignKey = False
            colvarPK_RequisicaoFundosRubrica.IsReadOnly = False
            ' Position 0, read back by PK_RequisicaoFundosRubricaColumn.
            schemaTable.Columns.Add(colvarPK_RequisicaoFundosRubrica)

            Dim colvarFK_RequisicaoFundos As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoFundos.ColumnName = "FK_RequisicaoFundos"
            colvarFK_RequisicaoFundos.DataType = DbType.Int32
            colvarFK_RequisicaoFundos.MaxLength = 0
            colvarFK_RequisicaoFundos.AutoIncrement = False
            colvarFK_RequisicaoFundos.IsNullable = True
            colvarFK_RequisicaoFundos.IsPrimaryKey = False
            ' Every FK_ and Fk_ column in this table is declared with IsForeignKey False. The
            ' schema therefore records no link from these Int32 values to any other table.
            colvarFK_RequisicaoFundos.IsForeignKey = False
            colvarFK_RequisicaoFundos.IsReadOnly = False
            ' Position 1. Because IsNullable is True, this column gets both a plain Integer
            ' property and a HasValue companion further down.
            schemaTable.Columns.Add(colvarFK_RequisicaoFundos)

            Dim colvarFK_RubricaContabilidade As New TableSchema.TableColumn(schemaTable)
            colvarFK_RubricaContabilidade.ColumnName = "FK_RubricaContabilidade"
            colvarFK_RubricaContabilidade.DataType = DbType.Int32
            colvarFK_RubricaContabilidade.MaxLength = 0
            colvarFK_RubricaContabilidade.AutoIncrement = False
            colvarFK_RubricaContabilidade.IsNullable = True
            colvarFK_RubricaContabilidade.IsPrimaryKey = False
            colvarFK_RubricaContabilidade.IsForeignKey = False
            colvarFK_RubricaContabilidade.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RubricaContabilidade)

            Dim colvarFK_FonteFinanciamento As New TableSchema.TableColumn(schemaTable)
            colvarFK_FonteFinanciamento.ColumnName = "FK_FonteFinanciamento"
            colvarFK_FonteFinanciamento.DataType = DbType.Int32
            colvarFK_FonteFinanciamento.MaxLength = 0
            colvarFK_FonteFinanciamento.AutoIncrement = False
            colvarFK_FonteFinanciamento.IsNullable = True
            colvarFK_FonteFinanciamento.IsPrimaryKey = False
            colvarFK_FonteFinanciamento.IsForeignKey = False
            colvarFK_FonteFinanciamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_FonteFinanciamento)

            Dim colvarFK_Atividade As New TableSchema.TableColumn(schemaTable)
            colvarFK_Atividade.ColumnName = "FK_Atividade"
            colvarFK_Atividade.DataType = DbType.Int32
            colvarFK_Atividade.MaxLength = 0
            colvarFK_Atividade.AutoIncrement = False
            colvarFK_Atividade.IsNullable = True
            colvarFK_Atividade.IsPrimaryKey = False
            colvarFK_Atividade.IsForeignKey = False
            colvarFK_Atividade.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Atividade)

            Dim colvarValor As New TableSchema.TableColumn(schemaTable)
            colvarValor.ColumnName = "Valor"
            ' The amount columns from Valor onward are DbType.Double, so they hold binary floating
            ' point. Sums compare inexactly: for example, 0.1 + 0.2 gives 0.30000000000000004
            ' rather than 0.3.
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False
            ' Position 5. The Double columns at positions 5 to 10 and 16 to 17 all share this
            ' nullable Double layout.
            schemaTable.Columns.Add(colvarValor)

            Dim colvarRequisitadoAcumulado As New TableSchema.TableColumn(schemaTable)
            colvarRequisitadoAcumulado.ColumnName = "RequisitadoAcumulado"
            colvarRequisitadoAcumulado.DataType = DbType.Double
            colvarRequisitadoAcumulado.MaxLength = 0
            colvarRequisitadoAcumulado.AutoIncrement = False
            colvarRequisitadoAcumulado.IsNullable = True
            colvarRequisitadoAcumulado.IsPrimaryKey = False
            colvarRequisitadoAcumulado.IsForeignKey = False
            colvarRequisitadoAcumulado.IsReadOnly = False
            schemaTable.Columns.Add(colvarRequisitadoAcumulado)

            Dim colvarEncLiquidadosAcumulados As New TableSchema.TableColumn(schemaTable)
            colvarEncLiquidadosAcumulados.ColumnName = "EncLiquidadosAcumulados"
            colvarEncLiquidadosAcumulados.DataType = DbType.Double
            colvarEncLiquidadosAcumulados.MaxLength = 0
            colvarEncLiquidadosAcumulados.AutoIncrement = False
            colvarEncLiquidadosAcumulados.IsNullable = True
            colvarEncLiquidadosAcumulados.IsPrimaryKey = False
            colvarEncLiquidadosAcumulados.IsForeignKey = False
            colvarEncLiquidadosAcumulados.IsReadOnly = False
            schemaTable.Columns.Add(colvarEncLiquidadosAcumulados)

            Dim colvarSaldo As New TableSchema.TableColumn(schemaTable)
            colvarSaldo.ColumnName = "Saldo"
            colvarSaldo.DataType = DbType.Double
            colvarSaldo.MaxLength = 0
            colvarSaldo.AutoIncrement = False
            colvarSaldo.IsNullable = True
            colvarSaldo.IsPrimaryKey = False
            colvarSaldo.IsForeignKey = False
            colvarSaldo.IsReadOnly = False
            schemaTable.Columns.Add(colvarSaldo)

            Dim colvarEncargosLiquidar As New TableSchema.TableColumn(schemaTable)
            colvarEncargosLiquidar.ColumnName = "EncargosLiquidar"
            colvarEncargosLiquidar.DataType = DbType.Double
            colvarEncargosLiquidar.MaxLength = 0
            colvarEncargosLiquidar.AutoIncrement = False
            colvarEncargosLiquidar.IsNullable = True
            colvarEncargosLiquidar.IsPrimaryKey = False
            colvarEncargosLiquidar.IsForeignKey = False
            colvarEncargosLiquidar.IsReadOnly = False
            schemaTable.Columns.Add(colvarEncargosLiquidar)

            Dim colvarAplicacaoDasImportancias As New TableSchema.TableColumn(schemaTable)
            colvarAplicacaoDasImportancias.ColumnName = "AplicacaoDasImportancias"
            colvarAplicacaoDasImportancias.DataType = DbType.Double
            colvarAplicacaoDasImportancias.MaxLength = 0
            colvarAplicacaoDasImportancias.AutoIncrement = False
            colvarAplicacaoDasImportancias.IsNullable = True
            colvarAplicacaoDasImportancias.IsPrimaryKey = False
            colvarAplicacaoDasImportancias.IsForeignKey = False
            colvarAplicacaoDasImportancias.IsReadOnly = False
            schemaTable.Columns.Add(colvarAplicacaoDasImportancias)

            Dim colvarDataPagamento As New TableSchema.TableColumn(schemaTable)
            colvarDataPagamento.ColumnName = "DataPagamento"
            ' Nullable DateTime column. The properties use 1 January 1900 as the NULL placeholder,
            ' so a stored date of exactly that day can only be told apart from NULL through
            ' DataPagamentoHasValue.
            colvarDataPagamento.DataType = DbType.DateTime
            colvarDataPagamento.MaxLength = 0
            colvarDataPagamento.AutoIncrement = False
            colvarDataPagamento.IsNullable = True
            colvarDataPagamento.IsPrimaryKey = False
            colvarDataPagamento.IsForeignKey = False
            colvarDataPagamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataPagamento)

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
            ' CreatedBy and ModifiedBy are non-Unicode text of at most 50 characters. Their
            ' properties do no length check, so longer strings reach the provider as given.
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

            Dim colvarCompromisssos As New TableSchema.TableColumn(schemaTable)
            ' The column name is spelled with three "s" letters. It must be spelled the same here,
            ' in the Columns structure, and in the property and accessor names, because values are
            ' looked up by this exact string.
            colvarCompromisssos.ColumnName = "Compromisssos"
            colvarCompromisssos.DataType = DbType.Double
            colvarCompromisssos.MaxLength = 0
            colvarCompromisssos.AutoIncrement = False
            colvarCompromisssos.IsNullable = True
            colvarCompromisssos.IsPrimaryKey = False
            colvarCompromisssos.IsForeignKey = False
            colvarCompromisssos.IsReadOnly = False
            schemaTable.Columns.Add(colvarCompromisssos)

            Dim colvarSaldoComp As New TableSchema.TableColumn(schemaTable)
            colvarSaldoComp.ColumnName = "SaldoComp"
            colvarSaldoComp.DataType = DbType.Double
            colvarSaldoComp.MaxLength = 0
            colvarSaldoComp.AutoIncrement = False
            colvarSaldoComp.IsNullable = True
            colvarSaldoComp.IsPrimaryKey = False
            colvarSaldoComp.IsForeignKey = False
            colvarSaldoComp.IsReadOnly = False
            schemaTable.Columns.Add(colvarSaldoComp)

            ' This is the last column added, at position 18. Its prefix is written "Fk_", not
            ' "FK_", and the Columns string and the property use the same spelling.
            Dim colvarFk_ClEconomica As New TableSchema.TableColumn(schemaTable)
            colvarFk_ClEconomica.ColumnName = "Fk_ClEconomica"
            colvarFk_ClEconomica.DataType = DbType.Int32
            colvarFk_ClEconomica.MaxLength = 0
            colvarFk_ClEconomica.AutoIncrement = False
            colvarFk_ClEconomica.IsNullable = True
            colvarFk_ClEconomica.IsPrimaryKey = False
            colvarFk_ClEconomica.IsForeignKey = False
            colvarFk_ClEconomica.IsReadOnly = False
            schemaTable.Columns.Add(colvarFk_ClEconomica)

            ' Schema tests this assignment for Nothing, and it happens before the provider
            ' registration below.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RequisicaoFundosRubricas", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    <XmlAttribute("PK_RequisicaoFundosRubrica")> _
    Public Property PK_RequisicaoFundosRubrica() As Integer
        Get
            ' The key is read as a plain Integer with no HasValue companion, because the column is
            ' declared IsNullable False.
            Return GetColumnValue(Of Integer)(Columns.PK_RequisicaoFundosRubrica)
        End Get
        Set(ByVal value As Integer)
            ' Assigning here changes the key held in memory. On insert, the column is
            ' AutoIncrement and is normally filled by the database.
            SetColumnValue(Columns.PK_RequisicaoFundosRubrica, value)
        End Set
    End Property

    ''' <summary>
    ''' Each column serializes as an XML attribute named after the column. The HasValue companions
    ''' are XmlIgnore, so a NULL column serializes as 0, and when deserialized through this setter
    ''' it is stored as 0 rather than NULL.
    ''' </summary>
    <XmlAttribute("FK_RequisicaoFundos")> _
    Public Property FK_RequisicaoFundos() As Integer
        Get
            ' The value is read as Integer? so that a database NULL does not break the conversion.
            ' In the Nothing branch, Return Nothing in an Integer property yields 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' In this branch the nullable holds a value, so the implicit Integer? to Integer
                ' conversion has something to unwrap.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any assignment through this setter stores a real value, never NULL. After
            ' FK_RequisicaoFundos = 0, the HasValue companion reads True. Only the HasValue setter
            ' can write NULL.
            SetColumnValue(Columns.FK_RequisicaoFundos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RequisicaoFundosHasValue() As Boolean
        Get
            ' This reads True exactly when the column is non-NULL. It is the only way to tell a
            ' stored 0 from NULL, because both read as 0 through the Integer property.
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that the True branch can leave an existing value
            ' untouched.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
            If value = False Then
                ' False clears the column to NULL whatever it held. For example, 42 becomes NULL,
                ' FK_RequisicaoFundos then reads 0, and this getter reads False.
                SetColumnValue(Columns.FK_RequisicaoFundos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RequisicaoFundos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RubricaContabilidade")> _
    Public Property FK_RubricaContabilidade() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RubricaContabilidade)
            If my_col_value Is Nothing Then
                ' The same NULL-to-0 mapping applies here. A caller that must detect a missing
                ' value has to check FK_RubricaContabilidadeHasValue, since 0 and NULL read alike
                ' through this property.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RubricaContabilidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RubricaContabilidadeHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RubricaContabilidade).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RubricaContabilidade)
            If value = False Then
                ' Writes Nothing into the column, after which FK_RubricaContabilidadeHasValue
                ' reads False.
                SetColumnValue(Columns.FK_RubricaContabilidade, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Fills a NULL column with 0 and leaves any existing value as it is.
                SetColumnValue(Columns.FK_RubricaContabilidade, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FonteFinanciamento")> _
    Public Property FK_FonteFinanciamento() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
            If my_col_value Is Nothing Then
                ' Returns 0 for a NULL column, by the same VB conversion of Nothing to the Integer
                ' default.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Storing a value this way always makes FK_FonteFinanciamentoHasValue True, including
            ' when the value is 0.
            SetColumnValue(Columns.FK_FonteFinanciamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FonteFinanciamentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
            If value = False Then
                SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Trace: the column is NULL, HasValue = True stores 0, and FK_FonteFinanciamento
                ' reads 0 with HasValue True. Setting True again leaves the 0 in place.
                SetColumnValue(Columns.FK_FonteFinanciamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Atividade")> _
    Public Property FK_Atividade() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Atividade)
            If my_col_value Is Nothing Then
                ' A NULL FK_Atividade comes back as 0 here.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Atividade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_AtividadeHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Atividade).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Atividade)
            If value = False Then
                ' Setting FK_AtividadeHasValue = False discards whatever identifier was held, for
                ' example 12, and stores NULL.
                SetColumnValue(Columns.FK_Atividade, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Atividade, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.Valor)
            If my_col_value Is Nothing Then
                ' For a Double property, Return Nothing yields 0.0. A NULL Valor and a Valor of
                ' 0.0 therefore read the same here.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            ' No range or sign check is applied: negative or very large amounts are stored as
            ' given, and the column is non-NULL afterwards.
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.Valor)
            If value = False Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Fills a NULL Valor with 0 and leaves an existing amount, for example 150.75,
                ' unchanged.
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("RequisitadoAcumulado")> _
    Public Property RequisitadoAcumulado() As Double
        Get
            ' Returns 0.0 for NULL. Nothing in this class computes the accumulated figure; it
            ' holds whatever was loaded or assigned.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.RequisitadoAcumulado)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.RequisitadoAcumulado, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RequisitadoAcumuladoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.RequisitadoAcumulado).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that HasValue = True does not overwrite a stored
            ' accumulated amount.
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.RequisitadoAcumulado)
            If value = False Then
                SetColumnValue(Columns.RequisitadoAcumulado, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.RequisitadoAcumulado, 0)
            End If
        End Set
    End Property

    <XmlAttribute("EncLiquidadosAcumulados")> _
    Public Property EncLiquidadosAcumulados() As Double
        Get
            ' A NULL EncLiquidadosAcumulados reads 0.0. Use the companion HasValue to tell a NULL
            ' apart from a true zero.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.EncLiquidadosAcumulados)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.EncLiquidadosAcumulados, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EncLiquidadosAcumuladosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.EncLiquidadosAcumulados).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.EncLiquidadosAcumulados)
            If value = False Then
                SetColumnValue(Columns.EncLiquidadosAcumulados, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.EncLiquidadosAcumulados, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Saldo")> _
    Public Property Saldo() As Double
        Get
            ' The value is returned exactly as read. Nothing here derives Saldo from the other
            ' amount columns, so keeping it consistent with them is up to the code that writes it.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.Saldo)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            ' Assigning any Double makes SaldoHasValue True; to store NULL, set SaldoHasValue =
            ' False.
            SetColumnValue(Columns.Saldo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Saldo).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.Saldo)
            If value = False Then
                ' Clears Saldo to NULL; afterwards Saldo reads 0.0 and SaldoHasValue reads False.
                SetColumnValue(Columns.Saldo, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Saldo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("EncargosLiquidar")> _
    Public Property EncargosLiquidar() As Double
        Get
            ' A NULL EncargosLiquidar reads 0.0 through this property.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.EncargosLiquidar)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.EncargosLiquidar, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EncargosLiquidarHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.EncargosLiquidar).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.EncargosLiquidar)
            If value = False Then
                ' Stores NULL regardless of the previous amount.
                SetColumnValue(Columns.EncargosLiquidar, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.EncargosLiquidar, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AplicacaoDasImportancias")> _
    Public Property AplicacaoDasImportancias() As Double
        Get
            ' A NULL AplicacaoDasImportancias reads 0.0.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.AplicacaoDasImportancias)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.AplicacaoDasImportancias, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AplicacaoDasImportanciasHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.AplicacaoDasImportancias).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.AplicacaoDasImportancias)
            If value = False Then
                SetColumnValue(Columns.AplicacaoDasImportancias, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only a NULL column is filled with 0; an existing amount is kept.
                SetColumnValue(Columns.AplicacaoDasImportancias, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataPagamento")> _
    Public Property DataPagamento() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataPagamento)
            If my_col_value Is Nothing Then
                ' Return Nothing would have given DateTime.MinValue, 1 January 0001. This property
                ' returns 1 January 1900 for NULL instead.
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Assigning 1 January 1900 stores that real date. DataPagamentoHasValue then reads
            ' True, even though this getter shows the same date it shows for NULL.
            SetColumnValue(Columns.DataPagamento, value)
        End Set
    End Property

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
                ' Fills a NULL date with 1 January 1900, the same value the getter shows for NULL.
                ' Of the two properties, only the HasValue flag visibly changes.
                SetColumnValue(Columns.DataPagamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' No code in this class sets CreatedOn. Its value comes from a setter call, a load, or
            ' the base class.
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
                ' HasValue = True on a NULL CreatedOn stores 1 January 1900 as an actual date.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' A plain String, so a NULL comes back as Nothing directly. Unlike the value-type
            ' columns, it has no HasValue companion and no placeholder.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            ' Nothing and an empty string are passed on as they are; no trimming or length check
            ' is done here.
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If my_col_value Is Nothing Then
                ' As with the other dates, a NULL ModifiedOn reads as 1 January 1900.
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
                ' Fills only a NULL ModifiedOn; an existing timestamp is kept.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            ' Returns the stored text, or Nothing for NULL.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("Compromisssos")> _
    Public Property Compromisssos() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.Compromisssos)
            If my_col_value Is Nothing Then
                ' A NULL Compromisssos reads 0.0.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Compromisssos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CompromisssosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Compromisssos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.Compromisssos)
            If value = False Then
                SetColumnValue(Columns.Compromisssos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Fills a NULL Compromisssos with 0 and leaves any existing amount unchanged.
                SetColumnValue(Columns.Compromisssos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("SaldoComp")> _
    Public Property SaldoComp() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.SaldoComp)
            If my_col_value Is Nothing Then
                ' A NULL SaldoComp reads 0.0. The value is not derived from Saldo or Compromisssos
                ' anywhere in this class.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoComp, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoCompHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.SaldoComp).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.SaldoComp)
            If value = False Then
                ' Stores NULL; SaldoComp then reads 0.0.
                SetColumnValue(Columns.SaldoComp, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.SaldoComp, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_ClEconomica")> _
    Public Property Fk_ClEconomica() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Fk_ClEconomica)
            If my_col_value Is Nothing Then
                ' A NULL Fk_ClEconomica reads 0, by the same Nothing-to-default conversion as the
                ' other Integer columns.
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_ClEconomica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_ClEconomicaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Fk_ClEconomica).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Fk_ClEconomica)
            If value = False Then
                ' Clears the value to NULL; Fk_ClEconomicaHasValue then reads False.
                SetColumnValue(Columns.Fk_ClEconomica, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Fk_ClEconomica, 0)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    Public Shared ReadOnly Property PK_RequisicaoFundosRubricaColumn() As TableSchema.TableColumn
        Get
            ' Index 0 matches the first Add in GetTableSchema. Going through Schema builds the
            ' table description if it does not exist yet.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisicaoFundosColumn() As TableSchema.TableColumn
        Get
            ' Index 1, the second Add. Each accessor below is tied to its column only by this
            ' position.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RubricaContabilidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AtividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property RequisitadoAcumuladoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property EncLiquidadosAcumuladosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property EncargosLiquidarColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property AplicacaoDasImportanciasColumn() As TableSchema.TableColumn
        Get
            ' Index 10 is the last of the first run of Double columns; DataPagamento follows at
            ' 11.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property DataPagamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Index 15 is ModifiedBy, the second AnsiString column of length 50.
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CompromisssosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoCompColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_ClEconomicaColumn() As TableSchema.TableColumn
        Get
            ' This is the last index, 18, for 19 columns in total. A new column needs its Add call
            ' and an accessor with the next index, 19.
            Return Schema.Columns(18)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds each column name as a shared string. GetColumnValue and SetColumnValue use these
    ''' strings as keys, so each must match a ColumnName set in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A VB Structure must declare at least one instance member, and this field meets that
        ''' rule; the column names themselves are all Shared.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Because the names are Shared, callers write Columns.PK_RequisicaoFundosRubrica without
        ''' creating a structure value.
        ''' </summary>
        Public Shared PK_RequisicaoFundosRubrica As String = "PK_RequisicaoFundosRubrica"
        Public Shared FK_RequisicaoFundos As String = "FK_RequisicaoFundos"
        Public Shared FK_RubricaContabilidade As String = "FK_RubricaContabilidade"
        Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
        Public Shared FK_Atividade As String = "FK_Atividade"
        Public Shared Valor As String = "Valor"
        Public Shared RequisitadoAcumulado As String = "RequisitadoAcumulado"
        Public Shared EncLiquidadosAcumulados As String = "EncLiquidadosAcumulados"
        Public Shared Saldo As String = "Saldo"
        Public Shared EncargosLiquidar As String = "EncargosLiquidar"
        Public Shared AplicacaoDasImportancias As String = "AplicacaoDasImportancias"
        Public Shared DataPagamento As String = "DataPagamento"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Compromisssos As String = "Compromisssos"
        Public Shared SaldoComp As String = "SaldoComp"
        ''' <summary>
        ''' The casing matches the Fk_ClEconomica ColumnName above, which is needed because lookups
        ''' use these strings.
        ''' </summary>
        Public Shared Fk_ClEconomica As String = "Fk_ClEconomica"
    End Structure
#End Region

End Class
End Namespace
