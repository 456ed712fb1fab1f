Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
#Region " Table Struct "
''' <summary>
''' Active record for one row of the M_RelacaoNecessidadesLOG table. Column metadata is built once
''' per application domain in GetTableSchema, and every typed property reads and writes through the
''' column names in the Columns structure.
''' </summary>
<Serializable()> _
Public Class M_RelacaoNecessidadesLOG
    Inherits ActiveRecord(Of M_RelacaoNecessidadesLOG)
#Region " Design Time Methods "
#Region " Constructors "
    ''' <summary>
    ''' Creates an unsaved row with the schema's default values. MarkNew makes the next Save an
    ''' INSERT.
    ''' </summary>
    Public Sub New()
        ' The schema must exist before defaults are applied or a row is loaded, because both look
        ' columns up in it. That is why every constructor calls SetSQLProps first.
        SetSQLProps()
        ' Applies the schema defaults through InitSetDefaults. It runs after SetSQLProps, so the
        ' 40 columns those defaults may fill already exist in BaseSchema.
        InitSetDefaults()
        ' MarkNew runs last, after the defaults are in place. Insert depends on this new state;
        ' Update builds its object through this same constructor and then sets IsNew back to
        ' False.
        MarkNew()
    End Sub

    ''' <summary>
    ''' The flag chooses between database defaults and nothing at all. SetDefaults is not called on
    ''' this path, so with False every column starts unset.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The schema is built first here as well, so this constructor also works when it is the
        ' very first use of the class in the application domain.
        SetSQLProps()
        ' ForceDefaults is the only default step here. When the flag is False the row is still
        ' marked new but carries no default values.
        If useDatabaseDefaults = True Then
            ' Reached only when the caller passes True. Example: New(True) runs SetSQLProps,
            ' ForceDefaults and MarkNew, while New(False) runs SetSQLProps and MarkNew and nothing
            ' else.
            ForceDefaults()
        End If
        ' Runs whatever the flag is, so New(True) and New(False) both give an object that is
        ' marked new.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so that the constructors share one call for applying schema defaults before
    ''' loading or marking the row.
    ''' </summary>
    Private Sub InitSetDefaults()
        ' SetDefaults is inherited from the ActiveRecord base. Three of the four constructors
        ' reach it through this method; only the Boolean constructor bypasses it.
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose primary key PK_RelacaoNecessidadesLOG equals keyID. Defaults are applied
    ''' first, so any column the load does not fill keeps its default.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' Because this comes first, Schema.Columns already holds index 0,
        ' PK_RelacaoNecessidadesLOG, when the key lookup below runs.
        SetSQLProps()
        ' The defaults go in before the load. Unlike the parameterless constructor, no MarkNew
        ' follows, so the object's new or loaded state is left to LoadByKey.
        InitSetDefaults()
        ' keyID is typed Object and is passed on untouched. Whatever the caller supplies reaches
        ' LoadByKey as given, although the key column is declared DbType.Int32.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column. columnName should be one of the strings in the Columns
    ''' structure so that it matches a schema column.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' Called before LoadByParam, so that a columnName such as Columns.FK_Escola is matched
        ' against a column list that has already been built.
        SetSQLProps()
        ' As in the key constructor, the defaults are applied before the load and MarkNew is not
        ' called.
        InitSetDefaults()
        ' columnName is not checked against the Columns structure here; any string reaches
        ' LoadByParam as given. Example: New(Columns.NumeroRelacao, 15) loads by NumeroRelacao
        ' equal to 15.
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared entry point that makes sure the table schema is built and registered before anything
    ''' uses it.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' All schema building is in GetTableSchema. This Protected wrapper is what the
        ' constructors and the Schema property call, and the IsSchemaInitialized check inside
        ' GetTableSchema turns repeat calls into a no-op.
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Lazily built table metadata. The column accessor properties index into Schema.Columns, so
    ''' they all depend on it.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema on first access. Later calls return the cached BaseSchema without
            ' rebuilding it.
            If BaseSchema Is Nothing Then
                ' Reached only while BaseSchema is still Nothing. After this call GetTableSchema
                ' has assigned BaseSchema, so the Return below gives back the built table.
                SetSQLProps()
            End If
            ' One shared instance. CreateQuery and every *Column property read through this
            ' getter, so they all see the same column collection.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Declares all 40 columns in a fixed order and registers the table with the
    ''' SubSonicProviderContabilidade provider, so that Query objects can resolve the table by name.
    ''' The position of each Columns.Add call is the index used by the matching *Column property.
    ''' Inserting, removing or reordering a block shifts those indexes. Example: adding a column
    ''' after FK_Escola would make AnoEconomicoColumn return the new column.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Runs only once. After the schema is assigned to BaseSchema and added to the provider,
        ' further calls skip the whole block.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_RelacaoNecessidadesLOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts with an empty collection, so Schema.Columns(0) is the first column added
            ' below.
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            ' The table is addressed as dbo.M_RelacaoNecessidadesLOG.
            tblSchema.SchemaName = "dbo"
            '/***********GENERATOR********************************************/
            'columnas
            Dim colvarPK_RelacaoNecessidadesLOG As TableSchema.TableColumn
            ' Index 0, and the only primary key. Update relies on it to pick the row to change.
            colvarPK_RelacaoNecessidadesLOG = New TableSchema.TableColumn(tblSchema)
            ' This string must equal Columns.PK_RelacaoNecessidadesLOG, because the typed property
            ' looks the column up by that name.
            colvarPK_RelacaoNecessidadesLOG.ColumnName = "PK_RelacaoNecessidadesLOG"
            ' Int32 matches the Integer type of the PK_RelacaoNecessidadesLOG property and of the
            ' first parameter of Update.
            colvarPK_RelacaoNecessidadesLOG.DataType = DbType.Int32
            ' MaxLength stays 0 for every column that is not text. Only the AnsiString columns
            ' declare a length.
            colvarPK_RelacaoNecessidadesLOG.MaxLength = 0
            ' The database assigns this value on insert, which is why Insert never sets it.
            colvarPK_RelacaoNecessidadesLOG.AutoIncrement = True
            ' This is the only column declared non-nullable, which is why its property reads the
            ' value directly as Integer, with no Nullable check and no HasValue companion.
            colvarPK_RelacaoNecessidadesLOG.IsNullable = False
            ' Marks the key column that LoadByKey and the key constructor use to address a row.
            colvarPK_RelacaoNecessidadesLOG.IsPrimaryKey = True
            colvarPK_RelacaoNecessidadesLOG.IsForeignKey = False
            ' IsReadOnly is False for all 40 columns, including this auto-increment key, so the
            ' schema marks no column as read-only.
            colvarPK_RelacaoNecessidadesLOG.IsReadOnly = False
            ' First Add, so this column becomes Schema.Columns(0), the one
            ' PK_RelacaoNecessidadesLOGColumn returns.
            tblSchema.Columns.Add(colvarPK_RelacaoNecessidadesLOG)

            ' Every column block follows the same steps: declare, construct it against tblSchema,
            ' set name, type and flags, then Add. Only the Add call fixes its position.
            Dim colvarFK_RelacaoNecessidades As TableSchema.TableColumn
            ' Passing tblSchema ties the column to this table object before it joins the
            ' collection.
            colvarFK_RelacaoNecessidades = New TableSchema.TableColumn(tblSchema)
            ' Named like a key, but IsForeignKey is False for this column and every other FK_
            ' column. The schema therefore declares no relationships to other tables.
            colvarFK_RelacaoNecessidades.ColumnName = "FK_RelacaoNecessidades"
            ' Int32 pairs with the Integer property and with the varFK_RelacaoNecessidades
            ' parameter of Insert and Update.
            colvarFK_RelacaoNecessidades.DataType = DbType.Int32
            colvarFK_RelacaoNecessidades.MaxLength = 0
            colvarFK_RelacaoNecessidades.AutoIncrement = False
            ' Nullable, as are all columns except the primary key. The typed property hides NULL
            ' behind 0, and FK_RelacaoNecessidadesHasValue reveals it.
            colvarFK_RelacaoNecessidades.IsNullable = True
            colvarFK_RelacaoNecessidades.IsPrimaryKey = False
            colvarFK_RelacaoNecessidades.IsForeignKey = False
            colvarFK_RelacaoNecessidades.IsReadOnly = False
            ' Second Add, so index 1, returned by FK_RelacaoNecessidadesColumn.
            tblSchema.Columns.Add(colvarFK_RelacaoNecessidades)

            Dim colvarFK_Escola As TableSchema.TableColumn
            colvarFK_Escola = New TableSchema.TableColumn(tblSchema)
            ' Must match Columns.FK_Escola, since FK_Escola and FK_EscolaHasValue both look the
            ' column up through that string.
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            ' Nullable, so FK_EscolaHasValue can report NULL even though the FK_Escola property
            ' returns 0 in that case.
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            ' Third Add, index 2.
            tblSchema.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As TableSchema.TableColumn
            colvarAnoEconomico = New TableSchema.TableColumn(tblSchema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            ' Stored as a plain Int32, so the economic year is a whole number with no date
            ' conversion anywhere in this class.
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            ' Index 3. AnoEconomicoColumn depends on this position.
            tblSchema.Columns.Add(colvarAnoEconomico)

            Dim colvarNumeroRelacao As TableSchema.TableColumn
            colvarNumeroRelacao = New TableSchema.TableColumn(tblSchema)
            colvarNumeroRelacao.ColumnName = "NumeroRelacao"
            ' Int32, and separate from CodigoRelacao, which holds text. The class keeps the number
            ' and the code as two independent columns and links them in no way.
            colvarNumeroRelacao.DataType = DbType.Int32
            colvarNumeroRelacao.MaxLength = 0
            colvarNumeroRelacao.AutoIncrement = False
            colvarNumeroRelacao.IsNullable = True
            colvarNumeroRelacao.IsPrimaryKey = False
            colvarNumeroRelacao.IsForeignKey = False
            colvarNumeroRelacao.IsReadOnly = False
            ' Index 4, returned by NumeroRelacaoColumn.
            tblSchema.Columns.Add(colvarNumeroRelacao)

            Dim colvarCodigoRelacao As TableSchema.TableColumn
            colvarCodigoRelacao = New TableSchema.TableColumn(tblSchema)
            ' Must match Columns.CodigoRelacao. Its property reads the value as String, with no
            ' placeholder and no HasValue flag.
            colvarCodigoRelacao.ColumnName = "CodigoRelacao"
            ' AnsiString is non-Unicode text. MaxLength is the size declared to the provider: 100
            ' here, 255 for the name and description columns, and 2000 for the observation
            ' columns.
            colvarCodigoRelacao.DataType = DbType.AnsiString
            ' 100 is a length declared in the schema only. The CodigoRelacao setter passes strings
            ' through without cutting them to that size.
            colvarCodigoRelacao.MaxLength = 100
            colvarCodigoRelacao.AutoIncrement = False
            colvarCodigoRelacao.IsNullable = True
            colvarCodigoRelacao.IsPrimaryKey = False
            colvarCodigoRelacao.IsForeignKey = False
            colvarCodigoRelacao.IsReadOnly = False
            ' Index 5, the first text column in the list.
            tblSchema.Columns.Add(colvarCodigoRelacao)

            Dim colvarFK_Requisitante As TableSchema.TableColumn
            colvarFK_Requisitante = New TableSchema.TableColumn(tblSchema)
            colvarFK_Requisitante.ColumnName = "FK_Requisitante"
            ' Int32 key. NomeRequisitante is stored next to it as text, so the row carries the
            ' requester's name as well as the key.
            colvarFK_Requisitante.DataType = DbType.Int32
            colvarFK_Requisitante.MaxLength = 0
            colvarFK_Requisitante.AutoIncrement = False
            colvarFK_Requisitante.IsNullable = True
            colvarFK_Requisitante.IsPrimaryKey = False
            colvarFK_Requisitante.IsForeignKey = False
            colvarFK_Requisitante.IsReadOnly = False
            ' Index 6.
            tblSchema.Columns.Add(colvarFK_Requisitante)

            Dim colvarNomeRequisitante As TableSchema.TableColumn
            colvarNomeRequisitante = New TableSchema.TableColumn(tblSchema)
            ' Must match Columns.NomeRequisitante.
            colvarNomeRequisitante.ColumnName = "NomeRequisitante"
            colvarNomeRequisitante.DataType = DbType.AnsiString
            ' Up to 255 characters, like the other name and description columns (NomeSetor,
            ' DestinatarioSaida, FolioGeral, DescricaoTipoRelacaoNecessidades).
            colvarNomeRequisitante.MaxLength = 255
            colvarNomeRequisitante.AutoIncrement = False
            colvarNomeRequisitante.IsNullable = True
            colvarNomeRequisitante.IsPrimaryKey = False
            colvarNomeRequisitante.IsForeignKey = False
            colvarNomeRequisitante.IsReadOnly = False
            ' Index 7, returned by NomeRequisitanteColumn.
            tblSchema.Columns.Add(colvarNomeRequisitante)

            Dim colvarDataRelacao As TableSchema.TableColumn
            colvarDataRelacao = New TableSchema.TableColumn(tblSchema)
            colvarDataRelacao.ColumnName = "DataRelacao"
            ' DateTime columns are nullable. Their properties read NULL as 1900-01-01.
            colvarDataRelacao.DataType = DbType.DateTime
            ' Dates carry no length, so MaxLength is 0 as for the integer columns.
            colvarDataRelacao.MaxLength = 0
            colvarDataRelacao.AutoIncrement = False
            colvarDataRelacao.IsNullable = True
            colvarDataRelacao.IsPrimaryKey = False
            colvarDataRelacao.IsForeignKey = False
            colvarDataRelacao.IsReadOnly = False
            ' Index 8, the first of the seven DateTime columns.
            tblSchema.Columns.Add(colvarDataRelacao)

            Dim colvarObservacoes As TableSchema.TableColumn
            colvarObservacoes = New TableSchema.TableColumn(tblSchema)
            ' Free text. Its property returns the String as read and has no HasValue companion.
            colvarObservacoes.ColumnName = "Observacoes"
            colvarObservacoes.DataType = DbType.AnsiString
            ' The three workflow observation columns (Observacoes, ObservacoesEconomato,
            ' ObservacoesCabimento and ObservacoesAutorizacao) all allow 2000 characters.
            colvarObservacoes.MaxLength = 2000
            colvarObservacoes.AutoIncrement = False
            colvarObservacoes.IsNullable = True
            colvarObservacoes.IsPrimaryKey = False
            colvarObservacoes.IsForeignKey = False
            colvarObservacoes.IsReadOnly = False
            ' Index 9.
            tblSchema.Columns.Add(colvarObservacoes)

            Dim colvarDataEconomato As TableSchema.TableColumn
            colvarDataEconomato = New TableSchema.TableColumn(tblSchema)
            colvarDataEconomato.ColumnName = "DataEconomato"
            ' DateTime, read through the same getter pattern as DataRelacao.
            colvarDataEconomato.DataType = DbType.DateTime
            colvarDataEconomato.MaxLength = 0
            colvarDataEconomato.AutoIncrement = False
            colvarDataEconomato.IsNullable = True
            colvarDataEconomato.IsPrimaryKey = False
            colvarDataEconomato.IsForeignKey = False
            colvarDataEconomato.IsReadOnly = False
            ' Index 10.
            tblSchema.Columns.Add(colvarDataEconomato)

            Dim colvarObservacoesEconomato As TableSchema.TableColumn
            colvarObservacoesEconomato = New TableSchema.TableColumn(tblSchema)
            colvarObservacoesEconomato.ColumnName = "ObservacoesEconomato"
            colvarObservacoesEconomato.DataType = DbType.AnsiString
            ' Same 2000 limit as Observacoes.
            colvarObservacoesEconomato.MaxLength = 2000
            colvarObservacoesEconomato.AutoIncrement = False
            colvarObservacoesEconomato.IsNullable = True
            colvarObservacoesEconomato.IsPrimaryKey = False
            colvarObservacoesEconomato.IsForeignKey = False
            colvarObservacoesEconomato.IsReadOnly = False
            ' Index 11.
            tblSchema.Columns.Add(colvarObservacoesEconomato)

            Dim colvarNumeroCabimento As TableSchema.TableColumn
            colvarNumeroCabimento = New TableSchema.TableColumn(tblSchema)
            colvarNumeroCabimento.ColumnName = "NumeroCabimento"
            ' Int32, read through the 0-for-NULL integer getter like the key columns.
            colvarNumeroCabimento.DataType = DbType.Int32
            colvarNumeroCabimento.MaxLength = 0
            colvarNumeroCabimento.AutoIncrement = False
            colvarNumeroCabimento.IsNullable = True
            colvarNumeroCabimento.IsPrimaryKey = False
            colvarNumeroCabimento.IsForeignKey = False
            colvarNumeroCabimento.IsReadOnly = False
            ' Index 12.
            tblSchema.Columns.Add(colvarNumeroCabimento)

            Dim colvarDataCabimento As TableSchema.TableColumn
            colvarDataCabimento = New TableSchema.TableColumn(tblSchema)
            colvarDataCabimento.ColumnName = "DataCabimento"
            ' DateTime, with the same 1900-01-01 reading for NULL.
            colvarDataCabimento.DataType = DbType.DateTime
            colvarDataCabimento.MaxLength = 0
            colvarDataCabimento.AutoIncrement = False
            colvarDataCabimento.IsNullable = True
            colvarDataCabimento.IsPrimaryKey = False
            colvarDataCabimento.IsForeignKey = False
            colvarDataCabimento.IsReadOnly = False
            ' Index 13.
            tblSchema.Columns.Add(colvarDataCabimento)

            Dim colvarObservacoesCabimento As TableSchema.TableColumn
            colvarObservacoesCabimento = New TableSchema.TableColumn(tblSchema)
            colvarObservacoesCabimento.ColumnName = "ObservacoesCabimento"
            colvarObservacoesCabimento.DataType = DbType.AnsiString
            colvarObservacoesCabimento.MaxLength = 2000
            colvarObservacoesCabimento.AutoIncrement = False
            colvarObservacoesCabimento.IsNullable = True
            colvarObservacoesCabimento.IsPrimaryKey = False
            colvarObservacoesCabimento.IsForeignKey = False
            colvarObservacoesCabimento.IsReadOnly = False
            ' Index 14.
            tblSchema.Columns.Add(colvarObservacoesCabimento)

            Dim colvarDataAutorizacao As TableSchema.TableColumn
            colvarDataAutorizacao = New TableSchema.TableColumn(tblSchema)
            colvarDataAutorizacao.ColumnName = "DataAutorizacao"
            ' DateTime, the fourth workflow date after DataRelacao, DataEconomato and
            ' DataCabimento.
            colvarDataAutorizacao.DataType = DbType.DateTime
            colvarDataAutorizacao.MaxLength = 0
            colvarDataAutorizacao.AutoIncrement = False
            colvarDataAutorizacao.IsNullable = True
            colvarDataAutorizacao.IsPrimaryKey = False
            colvarDataAutorizacao.IsForeignKey = False
            colvarDataAutorizacao.IsReadOnly = False
            ' Index 15.
            tblSchema.Columns.Add(colvarDataAutorizacao)

            Dim colvarObservacoesAutorizacao As TableSchema.TableColumn
            colvarObservacoesAutorizacao = New TableSchema.TableColumn(tblSchema)
            colvarObservacoesAutorizacao.ColumnName = "ObservacoesAutorizacao"
            colvarObservacoesAutorizacao.DataType = DbType.AnsiString
            colvarObservacoesAutorizacao.MaxLength = 2000
            colvarObservacoesAutorizacao.AutoIncrement = False
            colvarObservacoesAutorizacao.IsNullable = True
            colvarObservacoesAutorizacao.IsPrimaryKey = False
            colvarObservacoesAutorizacao.IsForeignKey = False
            colvarObservacoesAutorizacao.IsReadOnly = False
            ' Index 16.
            tblSchema.Columns.Add(colvarObservacoesAutorizacao)

            Dim colvarEncerrada As TableSchema.TableColumn
            colvarEncerrada = New TableSchema.TableColumn(tblSchema)
            colvarEncerrada.ColumnName = "Encerrada"
            ' Nullable Boolean. The property cannot tell NULL from a stored False without
            ' EncerradaHasValue.
            colvarEncerrada.DataType = DbType.Boolean
            colvarEncerrada.MaxLength = 0
            colvarEncerrada.AutoIncrement = False
            colvarEncerrada.IsNullable = True
            colvarEncerrada.IsPrimaryKey = False
            colvarEncerrada.IsForeignKey = False
            colvarEncerrada.IsReadOnly = False
            ' Index 17, returned by EncerradaColumn.
            tblSchema.Columns.Add(colvarEncerrada)

            Dim colvarFK_TipoRelacaoNecessidades As TableSchema.TableColumn
            colvarFK_TipoRelacaoNecessidades = New TableSchema.TableColumn(tblSchema)
            colvarFK_TipoRelacaoNecessidades.ColumnName = "FK_TipoRelacaoNecessidades"
            ' Int32 key. Its description text is stored in the next column,
            ' DescricaoTipoRelacaoNecessidades.
            colvarFK_TipoRelacaoNecessidades.DataType = DbType.Int32
            colvarFK_TipoRelacaoNecessidades.MaxLength = 0
            colvarFK_TipoRelacaoNecessidades.AutoIncrement = False
            colvarFK_TipoRelacaoNecessidades.IsNullable = True
            colvarFK_TipoRelacaoNecessidades.IsPrimaryKey = False
            colvarFK_TipoRelacaoNecessidades.IsForeignKey = False
            colvarFK_TipoRelacaoNecessidades.IsReadOnly = False
            ' Index 18.
            tblSchema.Columns.Add(colvarFK_TipoRelacaoNecessidades)

            Dim colvarDescricaoTipoRelacaoNecessidades As TableSchema.TableColumn
            colvarDescricaoTipoRelacaoNecessidades = New TableSchema.TableColumn(tblSchema)
            colvarDescricaoTipoRelacaoNecessidades.ColumnName = "DescricaoTipoRelacaoNecessidades"
            colvarDescricaoTipoRelacaoNecessidades.DataType = DbType.AnsiString
            ' 255, the same length as the other name and description columns.
            colvarDescricaoTipoRelacaoNecessidades.MaxLength = 255
            colvarDescricaoTipoRelacaoNecessidades.AutoIncrement = False
            colvarDescricaoTipoRelacaoNecessidades.IsNullable = True
            colvarDescricaoTipoRelacaoNecessidades.IsPrimaryKey = False
            colvarDescricaoTipoRelacaoNecessidades.IsForeignKey = False
            colvarDescricaoTipoRelacaoNecessidades.IsReadOnly = False
            ' Index 19.
            tblSchema.Columns.Add(colvarDescricaoTipoRelacaoNecessidades)

            Dim colvarFK_RelacaoNecessidadeSASE As TableSchema.TableColumn
            colvarFK_RelacaoNecessidadeSASE = New TableSchema.TableColumn(tblSchema)
            colvarFK_RelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
            colvarFK_RelacaoNecessidadeSASE.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadeSASE.MaxLength = 0
            colvarFK_RelacaoNecessidadeSASE.AutoIncrement = False
            colvarFK_RelacaoNecessidadeSASE.IsNullable = True
            colvarFK_RelacaoNecessidadeSASE.IsPrimaryKey = False
            colvarFK_RelacaoNecessidadeSASE.IsForeignKey = False
            colvarFK_RelacaoNecessidadeSASE.IsReadOnly = False
            ' Index 20.
            tblSchema.Columns.Add(colvarFK_RelacaoNecessidadeSASE)

            Dim colvarFK_DestinatarioSaida As TableSchema.TableColumn
            colvarFK_DestinatarioSaida = New TableSchema.TableColumn(tblSchema)
            colvarFK_DestinatarioSaida.ColumnName = "FK_DestinatarioSaida"
            colvarFK_DestinatarioSaida.DataType = DbType.Int32
            colvarFK_DestinatarioSaida.MaxLength = 0
            colvarFK_DestinatarioSaida.AutoIncrement = False
            colvarFK_DestinatarioSaida.IsNullable = True
            colvarFK_DestinatarioSaida.IsPrimaryKey = False
            colvarFK_DestinatarioSaida.IsForeignKey = False
            colvarFK_DestinatarioSaida.IsReadOnly = False
            ' Index 21.
            tblSchema.Columns.Add(colvarFK_DestinatarioSaida)

            Dim colvarDestinatarioSaida As TableSchema.TableColumn
            colvarDestinatarioSaida = New TableSchema.TableColumn(tblSchema)
            colvarDestinatarioSaida.ColumnName = "DestinatarioSaida"
            colvarDestinatarioSaida.DataType = DbType.AnsiString
            colvarDestinatarioSaida.MaxLength = 255
            colvarDestinatarioSaida.AutoIncrement = False
            colvarDestinatarioSaida.IsNullable = True
            colvarDestinatarioSaida.IsPrimaryKey = False
            colvarDestinatarioSaida.IsForeignKey = False
            colvarDestinatarioSaida.IsReadOnly = False
            ' Index 22.
            tblSchema.Columns.Add(colvarDestinatarioSaida)

            Dim colvarRelacaoSemProdutos As TableSchema.TableColumn
            colvarRelacaoSemProdutos = New TableSchema.TableColumn(tblSchema)
            colvarRelacaoSemProdutos.ColumnName = "RelacaoSemProdutos"
            ' The second Boolean column. Like Encerrada, its property reads NULL as False.
            colvarRelacaoSemProdutos.DataType = DbType.Boolean
            colvarRelacaoSemProdutos.MaxLength = 0
            colvarRelacaoSemProdutos.AutoIncrement = False
            colvarRelacaoSemProdutos.IsNullable = True
            colvarRelacaoSemProdutos.IsPrimaryKey = False
            colvarRelacaoSemProdutos.IsForeignKey = False
            colvarRelacaoSemProdutos.IsReadOnly = False
            ' Index 23.
            tblSchema.Columns.Add(colvarRelacaoSemProdutos)

            Dim colvarFK_Setor As TableSchema.TableColumn
            colvarFK_Setor = New TableSchema.TableColumn(tblSchema)
            colvarFK_Setor.ColumnName = "FK_Setor"
            colvarFK_Setor.DataType = DbType.Int32
            colvarFK_Setor.MaxLength = 0
            colvarFK_Setor.AutoIncrement = False
            colvarFK_Setor.IsNullable = True
            colvarFK_Setor.IsPrimaryKey = False
            colvarFK_Setor.IsForeignKey = False
            colvarFK_Setor.IsReadOnly = False
            ' Index 24.
            tblSchema.Columns.Add(colvarFK_Setor)

            Dim colvarNomeSetor As TableSchema.TableColumn
            colvarNomeSetor = New TableSchema.TableColumn(tblSchema)
            colvarNomeSetor.ColumnName = "NomeSetor"
            colvarNomeSetor.DataType = DbType.AnsiString
            colvarNomeSetor.MaxLength = 255
            colvarNomeSetor.AutoIncrement = False
            colvarNomeSetor.IsNullable = True
            colvarNomeSetor.IsPrimaryKey = False
            colvarNomeSetor.IsForeignKey = False
            colvarNomeSetor.IsReadOnly = False
            ' Index 25, returned by NomeSetorColumn.
            tblSchema.Columns.Add(colvarNomeSetor)

            Dim colvarFK_FolioGeral As TableSchema.TableColumn
            colvarFK_FolioGeral = New TableSchema.TableColumn(tblSchema)
            colvarFK_FolioGeral.ColumnName = "FK_FolioGeral"
            colvarFK_FolioGeral.DataType = DbType.Int32
            colvarFK_FolioGeral.MaxLength = 0
            colvarFK_FolioGeral.AutoIncrement = False
            colvarFK_FolioGeral.IsNullable = True
            colvarFK_FolioGeral.IsPrimaryKey = False
            colvarFK_FolioGeral.IsForeignKey = False
            colvarFK_FolioGeral.IsReadOnly = False
            ' Index 26.
            tblSchema.Columns.Add(colvarFK_FolioGeral)

            Dim colvarFolioGeral As TableSchema.TableColumn
            colvarFolioGeral = New TableSchema.TableColumn(tblSchema)
            colvarFolioGeral.ColumnName = "FolioGeral"
            colvarFolioGeral.DataType = DbType.AnsiString
            ' Text, whereas its key FK_FolioGeral is Int32.
            colvarFolioGeral.MaxLength = 255
            colvarFolioGeral.AutoIncrement = False
            colvarFolioGeral.IsNullable = True
            colvarFolioGeral.IsPrimaryKey = False
            colvarFolioGeral.IsForeignKey = False
            colvarFolioGeral.IsReadOnly = False
            ' Index 27.
            tblSchema.Columns.Add(colvarFolioGeral)

            Dim colvarFK_FFGeral As TableSchema.TableColumn
            colvarFK_FFGeral = New TableSchema.TableColumn(tblSchema)
            colvarFK_FFGeral.ColumnName = "FK_FFGeral"
            colvarFK_FFGeral.DataType = DbType.Int32
            colvarFK_FFGeral.MaxLength = 0
            colvarFK_FFGeral.AutoIncrement = False
            colvarFK_FFGeral.IsNullable = True
            colvarFK_FFGeral.IsPrimaryKey = False
            colvarFK_FFGeral.IsForeignKey = False
            colvarFK_FFGeral.IsReadOnly = False
            ' Index 28.
            tblSchema.Columns.Add(colvarFK_FFGeral)

            ' FFGeral is stored as an integer, unlike FolioGeral and ClassifEconGeral, which are
            ' text. The property type follows the column type.
            Dim colvarFFGeral As TableSchema.TableColumn
            colvarFFGeral = New TableSchema.TableColumn(tblSchema)
            colvarFFGeral.ColumnName = "FFGeral"
            colvarFFGeral.DataType = DbType.Int32
            colvarFFGeral.MaxLength = 0
            colvarFFGeral.AutoIncrement = False
            colvarFFGeral.IsNullable = True
            colvarFFGeral.IsPrimaryKey = False
            colvarFFGeral.IsForeignKey = False
            colvarFFGeral.IsReadOnly = False
            ' Index 29, returned by FFGeralColumn.
            tblSchema.Columns.Add(colvarFFGeral)

            Dim colvarFK_AtividadeGeral As TableSchema.TableColumn
            colvarFK_AtividadeGeral = New TableSchema.TableColumn(tblSchema)
            colvarFK_AtividadeGeral.ColumnName = "FK_AtividadeGeral"
            colvarFK_AtividadeGeral.DataType = DbType.Int32
            colvarFK_AtividadeGeral.MaxLength = 0
            colvarFK_AtividadeGeral.AutoIncrement = False
            colvarFK_AtividadeGeral.IsNullable = True
            colvarFK_AtividadeGeral.IsPrimaryKey = False
            colvarFK_AtividadeGeral.IsForeignKey = False
            colvarFK_AtividadeGeral.IsReadOnly = False
            ' Index 30.
            tblSchema.Columns.Add(colvarFK_AtividadeGeral)

            Dim colvarAtividadeGeral As TableSchema.TableColumn
            colvarAtividadeGeral = New TableSchema.TableColumn(tblSchema)
            colvarAtividadeGeral.ColumnName = "AtividadeGeral"
            ' AtividadeGeral is Int32 as well, so both it and FK_AtividadeGeral use the 0-for-NULL
            ' integer getter.
            colvarAtividadeGeral.DataType = DbType.Int32
            colvarAtividadeGeral.MaxLength = 0
            colvarAtividadeGeral.AutoIncrement = False
            colvarAtividadeGeral.IsNullable = True
            colvarAtividadeGeral.IsPrimaryKey = False
            colvarAtividadeGeral.IsForeignKey = False
            colvarAtividadeGeral.IsReadOnly = False
            ' Index 31.
            tblSchema.Columns.Add(colvarAtividadeGeral)

            Dim colvarFK_ClassifEconGeral As TableSchema.TableColumn
            colvarFK_ClassifEconGeral = New TableSchema.TableColumn(tblSchema)
            colvarFK_ClassifEconGeral.ColumnName = "FK_ClassifEconGeral"
            colvarFK_ClassifEconGeral.DataType = DbType.Int32
            colvarFK_ClassifEconGeral.MaxLength = 0
            colvarFK_ClassifEconGeral.AutoIncrement = False
            colvarFK_ClassifEconGeral.IsNullable = True
            colvarFK_ClassifEconGeral.IsPrimaryKey = False
            colvarFK_ClassifEconGeral.IsForeignKey = False
            colvarFK_ClassifEconGeral.IsReadOnly = False
            ' Index 32.
            tblSchema.Columns.Add(colvarFK_ClassifEconGeral)

            Dim colvarClassifEconGeral As TableSchema.TableColumn
            colvarClassifEconGeral = New TableSchema.TableColumn(tblSchema)
            colvarClassifEconGeral.ColumnName = "ClassifEconGeral"
            colvarClassifEconGeral.DataType = DbType.AnsiString
            ' 100 characters, the same declared length as CodigoRelacao and shorter than the 255
            ' of the name columns.
            colvarClassifEconGeral.MaxLength = 100
            colvarClassifEconGeral.AutoIncrement = False
            colvarClassifEconGeral.IsNullable = True
            colvarClassifEconGeral.IsPrimaryKey = False
            colvarClassifEconGeral.IsForeignKey = False
            colvarClassifEconGeral.IsReadOnly = False
            ' Index 33, the last non-audit column.
            tblSchema.Columns.Add(colvarClassifEconGeral)

            ' Indexes 34 to 39 hold the audit columns. They are declared like any other column and
            ' stay at the end, so the earlier indexes do not depend on them.
            Dim colvarCreatedOn As TableSchema.TableColumn
            colvarCreatedOn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' DateTime like the workflow dates, so its property reads NULL back as 1900-01-01.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            ' Index 34, returned by CreatedOnColumn.
            tblSchema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn
            colvarCreatedBy = New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' The user name columns allow 250 characters. The name given to Save is a string from
            ' the current identity and is not shortened here.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            ' Index 35.
            tblSchema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn
            colvarModifiedOn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            ' DateTime, paired with ModifiedBy just as CreatedOn is paired with CreatedBy.
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            ' Index 36.
            tblSchema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn
            colvarModifiedBy = New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            ' Same 250 limit as CreatedBy.
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            ' Index 37.
            tblSchema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn
            colvarDeletedOn = New TableSchema.TableColumn(tblSchema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            ' DateTime. A row that has never been marked deleted holds NULL here, and the property
            ' shows it as 1900-01-01.
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            ' Index 38.
            tblSchema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn
            colvarDeletedBy = New TableSchema.TableColumn(tblSchema)
            ' Must match Columns.DeletedBy.
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            ' Index 39, the last column. DeletedByColumn returns Schema.Columns(39), so this block
            ' must stay last, or that index must change with it.
            tblSchema.Columns.Add(colvarDeletedBy)

            '/***********GENERATOR********************************************/
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RelacaoNecessidadesLOG", tblSchema)
        End If
    End Sub
#End Region

#Region " Query Accessor "
    ''' <summary>
    ''' Returns a Query bound to this table's schema. Schema builds and registers the table first,
    ''' so the query can be used before any instance exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query object; only the schema behind it is shared. This lets
        ' callers build independent queries at the same time without touching any instance state.
        Return New Query(Schema)
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' The class is serialized with each value as an XML attribute. The HasValue flags are
    ''' excluded, so a NULL column is written as its placeholder value (0, False or 1900-01-01), not
    ''' omitted.
    ''' </summary>
    <XmlAttribute("PK_RelacaoNecessidadesLOG")> _
    Public Property PK_RelacaoNecessidadesLOG() As Integer
        Get
            ' Not nullable, so there is no placeholder handling. A new row that is not saved yet
            ' has no database-assigned value here.
            Return GetColumnValue(Of Integer)(Columns.PK_RelacaoNecessidadesLOG)
        End Get
        Set(ByVal value As Integer)
            ' The Integer is stored as given. Update uses this setter to choose the row it
            ' overwrites, before it clears IsNew.
            SetColumnValue(Columns.PK_RelacaoNecessidadesLOG, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer exposed as a plain Integer. NULL reads as 0, so a stored 0 and a missing
    ''' value look the same through this property.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidades")> _
    Public Property FK_RelacaoNecessidades() As Integer
        Get
            ' The value is read as Nullable first. Reading it straight as Integer would lose the
            ' NULL case before the check.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidades)
            ' HasValue is False when the stored value is NULL. The getter then replaces it with
            ' the placeholder below.
            If Not resultColumn.HasValue Then
                ' The placeholder for NULL. Example: a row whose FK_RelacaoNecessidades is NULL
                ' returns 0 here, exactly as a row that stores 0 does.
                Return 0
            Else
                ' A stored value, including a genuine 0, is returned unchanged.
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' An Integer parameter can never be Nothing, so this setter always stores a number.
            ' The only way to put NULL back is FK_RelacaoNecessidadesHasValue = False.
            SetColumnValue(Columns.FK_RelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' Companion flag for FK_RelacaoNecessidades. XmlIgnore keeps it out of the serialized form, so
    ''' it exists only on the live object.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesHasValue() As Boolean
        Get
            ' Tests the raw Nullable read and not the property, because the property has already
            ' turned NULL into 0.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidades) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read before any write, so True can leave an existing value
            ' alone.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidades)
            ' False always clears the column to NULL, whatever value it held.
            If value = False Then
                ' Clearing throws away any stored key. Example: 12 becomes NULL,
                ' FK_RelacaoNecessidades then reads 0 and this flag reads False.
                SetColumnValue(Columns.FK_RelacaoNecessidades, Nothing)
            Else
                If value Then
                    ' True writes the 0 placeholder only when the column is NULL. Example:
                    ' FK_RelacaoNecessidades holding 12 stays 12; a NULL becomes 0, and the getter
                    ' still returns 0, but HasValue now reads True.
                    If theRealValue Is Nothing Then
                        SetColumnValue(Columns.FK_RelacaoNecessidades, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' School key. NULL reads as 0. Check FK_EscolaHasValue before treating 0 as a real key.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' The same read-then-substitute steps as FK_RelacaoNecessidades, applied to the
            ' FK_Escola column.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not resultColumn.HasValue Then
                ' Example: a row with FK_Escola NULL returns 0 here, while a row storing 7 takes
                ' the Else branch and returns 7.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Writing 0 through this setter stores 0, not NULL, so FK_EscolaHasValue turns True.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Same flag pattern: False sets FK_Escola to NULL, and True sets it to 0 only if it was NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            ' Reads the raw column so that NULL and a stored 0 stay distinct.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is captured first, so that True can leave an existing school key
            ' unchanged.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If value = False Then
                ' Clears the school key whatever it held. FK_Escola reads 0 afterwards.
                SetColumnValue(Columns.FK_Escola, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' Only a NULL column is touched: NULL becomes 0, and a stored key such as
                        ' 7 stays 7.
                        SetColumnValue(Columns.FK_Escola, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Economic year as an integer. A missing year reads as 0, never as a real year.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' The year is read as Nullable so that a missing year can be told from a stored number
            ' before the substitution.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not resultColumn.HasValue Then
                ' Example: a NULL year returns 0. Since 0 is below any positive year, range
                ' comparisons on AnoEconomico include these rows unless AnoEconomicoHasValue is
                ' checked as well.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is accepted. No range check on the year is made.
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for AnoEconomico. Like every HasValue property, it is left out of the XML form.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            ' Nothing means NULL. A stored 0 makes this getter return True.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding, so that True keeps a year that is already stored.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If value = False Then
                ' False drops the year to NULL, and AnoEconomico then reads 0.
                SetColumnValue(Columns.AnoEconomico, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' True on a NULL year stores 0, so AnoEconomicoHasValue reads True while
                        ' AnoEconomico still reads 0.
                        SetColumnValue(Columns.AnoEconomico, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Relation number. NULL and 0 both read as 0, so NumeroRelacaoHasValue is the only way to tell
    ''' them apart.
    ''' </summary>
    <XmlAttribute("NumeroRelacao")> _
    Public Property NumeroRelacao() As Integer
        Get
            ' Same Nullable read as the other integer columns, applied to NumeroRelacao.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroRelacao)
            If Not resultColumn.HasValue Then
                ' A NULL relation number becomes 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the number as given. No uniqueness or range is checked here.
            SetColumnValue(Columns.NumeroRelacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether NumeroRelacao holds a stored number rather than NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroRelacaoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroRelacao) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Captured before deciding, so that an existing number survives a True.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroRelacao)
            If value = False Then
                ' False drops the relation number to NULL.
                SetColumnValue(Columns.NumeroRelacao, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored number such as 15 is left untouched.
                        SetColumnValue(Columns.NumeroRelacao, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns get no placeholder. Whatever GetColumnValue returns for NULL passes straight
    ''' to the caller.
    ''' </summary>
    <XmlAttribute("CodigoRelacao")> _
    Public Property CodigoRelacao() As String
        Get
            ' String columns have no HasValue companion, so a caller tests the returned String
            ' itself.
            Return GetColumnValue(Of String)(Columns.CodigoRelacao)
        End Get
        Set(ByVal value As String)
            ' No length check against the declared 100. The string goes to SetColumnValue as
            ' given.
            SetColumnValue(Columns.CodigoRelacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Requester key. NULL reads as 0, as with the other integer keys.
    ''' </summary>
    <XmlAttribute("FK_Requisitante")> _
    Public Property FK_Requisitante() As Integer
        Get
            ' Nullable read of the requester key.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Requisitante)
            If Not resultColumn.HasValue Then
                ' A NULL requester key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Does not touch NomeRequisitante. The key and the name are set independently.
            SetColumnValue(Columns.FK_Requisitante, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_Requisitante, not serialized.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RequisitanteHasValue() As Boolean
        Get
            ' Nothing here means the requester key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Requisitante) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True cannot overwrite a stored key.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Requisitante)
            If value = False Then
                ' Clears only the requester key. NomeRequisitante keeps whatever text it had.
                SetColumnValue(Columns.FK_Requisitante, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_Requisitante, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name text held beside FK_Requisitante, with no placeholder and no HasValue flag.
    ''' </summary>
    <XmlAttribute("NomeRequisitante")> _
    Public Property NomeRequisitante() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeRequisitante)
        End Get
        Set(ByVal value As String)
            ' Independent of FK_Requisitante. Nothing in this class keeps the two consistent.
            SetColumnValue(Columns.NomeRequisitante, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable date exposed as a plain DateTime. NULL reads as 1900-01-01, so a row really dated
    ''' 1900-01-01 cannot be told apart without DataRelacaoHasValue.
    ''' </summary>
    <XmlAttribute("DataRelacao")> _
    Public Property DataRelacao() As DateTime
        Get
            ' The date is read as Nullable, so NULL is detected before any placeholder is applied.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataRelacao)
            If Not resultColumn.HasValue Then
                ' Placeholder date. Example: a NULL DataRelacao returns 1900-01-01 at midnight,
                ' because this constructor sets no time part.
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored date comes back with its time part as stored.
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' DateTime is a value type, so this setter always stores a date. NULL comes only from
            ' DataRelacaoHasValue = False.
            SetColumnValue(Columns.DataRelacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for DataRelacao, kept out of the XML form.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataRelacaoHasValue() As Boolean
        Get
            ' Checks the raw Nullable, so a stored 1900-01-01 still makes this getter return True.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataRelacao) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' When True is given and the column is NULL, the placeholder written is 1900-01-01.
            ' That is the same value the getter returns for NULL, so the visible value does not
            ' change, only the flag.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataRelacao)
            If value = False Then
                ' Clears the date to NULL. The getter then returns the placeholder.
                SetColumnValue(Columns.DataRelacao, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        SetColumnValue(Columns.DataRelacao, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Up to the declared 2000 characters. The string passes through unchanged in both directions.
    ''' </summary>
    <XmlAttribute("Observacoes")> _
    Public Property Observacoes() As String
        Get
            ' Returned as read, with no substitution for NULL.
            Return GetColumnValue(Of String)(Columns.Observacoes)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Observacoes, value)
        End Set
    End Property

    ''' <summary>
    ''' Stage date with the same 1900-01-01 rule for NULL as DataRelacao.
    ''' </summary>
    <XmlAttribute("DataEconomato")> _
    Public Property DataEconomato() As DateTime
        Get
            ' Nullable read of the DataEconomato column.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEconomato)
            If Not resultColumn.HasValue Then
                ' The same 1900-01-01 placeholder, so an empty DataEconomato and a real 1900-01-01
                ' read alike through this property.
                Return New DateTime(1900, 1, 1)
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Always stores a date value and never NULL.
            SetColumnValue(Columns.DataEconomato, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for DataEconomato.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataEconomatoHasValue() As Boolean
        Get
            ' True once any date, the placeholder included, is stored.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEconomato) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding, so that True keeps an existing date.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEconomato)
            If value = False Then
                ' False clears DataEconomato to NULL.
                SetColumnValue(Columns.DataEconomato, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' Writes the placeholder only into a NULL column. An existing date is
                        ' kept.
                        SetColumnValue(Columns.DataEconomato, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text observations beside DataEconomato, passed through as String.
    ''' </summary>
    <XmlAttribute("ObservacoesEconomato")> _
    Public Property ObservacoesEconomato() As String
        Get
            ' Returned as read, with no placeholder.
            Return GetColumnValue(Of String)(Columns.ObservacoesEconomato)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesEconomato, value)
        End Set
    End Property

    ''' <summary>
    ''' Budget commitment number. NULL reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroCabimento")> _
    Public Property NumeroCabimento() As Integer
        Get
            ' Nullable read of NumeroCabimento.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
            If Not resultColumn.HasValue Then
                ' A NULL number becomes 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given, 0 included.
            SetColumnValue(Columns.NumeroCabimento, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for NumeroCabimento.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroCabimentoHasValue() As Boolean
        Get
            ' A stored 0 counts as a value here.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True cannot overwrite a stored number.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
            If value = False Then
                ' False clears NumeroCabimento to NULL.
                SetColumnValue(Columns.NumeroCabimento, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' 0 is written only into a NULL column.
                        SetColumnValue(Columns.NumeroCabimento, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date with the same 1900-01-01 rule for NULL.
    ''' </summary>
    <XmlAttribute("DataCabimento")> _
    Public Property DataCabimento() As DateTime
        Get
            ' Nullable read of DataCabimento.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento)
            If Not resultColumn.HasValue Then
                ' Example: a NULL value yields 1900-01-01 here, and DataCabimentoHasValue reports
                ' False for the same row.
                Return New DateTime(1900, 1, 1)
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' A date is always stored. This setter cannot clear the column.
            SetColumnValue(Columns.DataCabimento, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for DataCabimento.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataCabimentoHasValue() As Boolean
        Get
            ' Nothing means DataCabimento is NULL.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value decides whether True has anything to write.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento)
            If value = False Then
                ' False clears DataCabimento to NULL.
                SetColumnValue(Columns.DataCabimento, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' The placeholder goes only into a NULL column.
                        SetColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text observations beside DataCabimento, passed through as String.
    ''' </summary>
    <XmlAttribute("ObservacoesCabimento")> _
    Public Property ObservacoesCabimento() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.ObservacoesCabimento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesCabimento, value)
        End Set
    End Property

    ''' <summary>
    ''' Date with the same 1900-01-01 rule for NULL.
    ''' </summary>
    <XmlAttribute("DataAutorizacao")> _
    Public Property DataAutorizacao() As DateTime
        Get
            ' Nullable read of DataAutorizacao.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao)
            If Not resultColumn.HasValue Then
                ' A NULL date returns 1900-01-01, like the other dates.
                Return New DateTime(1900, 1, 1)
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Always stores the given date.
            SetColumnValue(Columns.DataAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for DataAutorizacao, not serialized.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataAutorizacaoHasValue() As Boolean
        Get
            ' Nothing means DataAutorizacao is NULL.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps an existing date.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao)
            If value = False Then
                ' False clears DataAutorizacao to NULL.
                SetColumnValue(Columns.DataAutorizacao, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' The placeholder goes only into a NULL column.
                        SetColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text observations beside DataAutorizacao, passed through as String.
    ''' </summary>
    <XmlAttribute("ObservacoesAutorizacao")> _
    Public Property ObservacoesAutorizacao() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.ObservacoesAutorizacao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObservacoesAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable Boolean read as False when NULL. "Not closed" and "unknown" look alike unless
    ''' EncerradaHasValue is checked.
    ''' </summary>
    <XmlAttribute("Encerrada")> _
    Public Property Encerrada() As Boolean
        Get
            ' Read as Nullable(Of Boolean), so NULL stays distinct from False until the check.
            Dim resultColumn As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Encerrada)
            If Not resultColumn.HasValue Then
                ' NULL reads as False.
                Return False
            Else
                ' A stored True or False is returned unchanged.
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' A Boolean parameter cannot be Nothing, so Encerrada = False stores False. It does
            ' not clear the column to NULL.
            SetColumnValue(Columns.Encerrada, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for Encerrada, left out of the XML form.
    ''' </summary>
    <XmlIgnore()> _
    Public Property EncerradaHasValue() As Boolean
        Get
            ' Returns True for a stored False as well as for a stored True.
            If GetColumnValue(Of Nullable(Of Boolean))(Columns.Encerrada) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps a stored True or False.
            Dim theRealValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Encerrada)
            If value = False Then
                ' This stores NULL, which is not the same as Encerrada = False, which stores
                ' False.
                SetColumnValue(Columns.Encerrada, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' The placeholder for a Boolean is False. Setting EncerradaHasValue to
                        ' True on a NULL column therefore stores False, not True.
                        SetColumnValue(Columns.Encerrada, False)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Type key. NULL reads as 0.
    ''' </summary>
    <XmlAttribute("FK_TipoRelacaoNecessidades")> _
    Public Property FK_TipoRelacaoNecessidades() As Integer
        Get
            ' Nullable read of the type key.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_TipoRelacaoNecessidades)
            If Not resultColumn.HasValue Then
                ' A NULL type key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Sets only the key. DescricaoTipoRelacaoNecessidades is a separate column.
            SetColumnValue(Columns.FK_TipoRelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_TipoRelacaoNecessidades.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_TipoRelacaoNecessidadesHasValue() As Boolean
        Get
            ' Nothing here means the type key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_TipoRelacaoNecessidades) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_TipoRelacaoNecessidades)
            If value = False Then
                ' Clears only the key. The description text is left as it was.
                SetColumnValue(Columns.FK_TipoRelacaoNecessidades, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_TipoRelacaoNecessidades, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Description text stored beside its key, with no placeholder.
    ''' </summary>
    <XmlAttribute("DescricaoTipoRelacaoNecessidades")> _
    Public Property DescricaoTipoRelacaoNecessidades() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.DescricaoTipoRelacaoNecessidades)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoTipoRelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' Key with the same 0-for-NULL rule.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
    Public Property FK_RelacaoNecessidadeSASE() As Integer
        Get
            ' Nullable read of FK_RelacaoNecessidadeSASE.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE)
            If Not resultColumn.HasValue Then
                ' A NULL value returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given.
            SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_RelacaoNecessidadeSASE.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
        Get
            ' Nothing means the column is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps a stored key.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE)
            If value = False Then
                ' False clears the column to NULL.
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0.
                        SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Key with the same 0-for-NULL rule. The matching name is held separately in
    ''' DestinatarioSaida.
    ''' </summary>
    <XmlAttribute("FK_DestinatarioSaida")> _
    Public Property FK_DestinatarioSaida() As Integer
        Get
            ' Nullable read of the recipient key.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DestinatarioSaida)
            If Not resultColumn.HasValue Then
                ' A NULL recipient key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Sets only the key. DestinatarioSaida is written separately.
            SetColumnValue(Columns.FK_DestinatarioSaida, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_DestinatarioSaida.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_DestinatarioSaidaHasValue() As Boolean
        Get
            ' Nothing means the key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DestinatarioSaida) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DestinatarioSaida)
            If value = False Then
                ' Clears only the key column.
                SetColumnValue(Columns.FK_DestinatarioSaida, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_DestinatarioSaida, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recipient text held beside FK_DestinatarioSaida, passed through as String.
    ''' </summary>
    <XmlAttribute("DestinatarioSaida")> _
    Public Property DestinatarioSaida() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.DestinatarioSaida)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DestinatarioSaida, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable Boolean read as False when NULL. Turning its HasValue on stores False.
    ''' </summary>
    <XmlAttribute("RelacaoSemProdutos")> _
    Public Property RelacaoSemProdutos() As Boolean
        Get
            ' Read as Nullable(Of Boolean) so that NULL can be detected.
            Dim resultColumn As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RelacaoSemProdutos)
            If Not resultColumn.HasValue Then
                ' NULL reads as False, the same as a stored False.
                Return False
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Stores True or False. This setter cannot produce NULL.
            SetColumnValue(Columns.RelacaoSemProdutos, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for RelacaoSemProdutos.
    ''' </summary>
    <XmlIgnore()> _
    Public Property RelacaoSemProdutosHasValue() As Boolean
        Get
            ' Returns True for any stored Boolean.
            If GetColumnValue(Of Nullable(Of Boolean))(Columns.RelacaoSemProdutos) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps a stored value.
            Dim theRealValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RelacaoSemProdutos)
            If value = False Then
                ' False clears the column to NULL, unlike RelacaoSemProdutos = False, which stores
                ' False.
                SetColumnValue(Columns.RelacaoSemProdutos, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        SetColumnValue(Columns.RelacaoSemProdutos, False)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sector key. NULL reads as 0. The sector name is stored alongside it in NomeSetor.
    ''' </summary>
    <XmlAttribute("FK_Setor")> _
    Public Property FK_Setor() As Integer
        Get
            ' Nullable read of the sector key.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Setor)
            If Not resultColumn.HasValue Then
                ' A NULL sector key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Sets the key only. NomeSetor is untouched.
            SetColumnValue(Columns.FK_Setor, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_Setor.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_SetorHasValue() As Boolean
        Get
            ' Nothing means the sector key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Setor) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Setor)
            If value = False Then
                ' Clears only FK_Setor.
                SetColumnValue(Columns.FK_Setor, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_Setor, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sector name text held beside FK_Setor.
    ''' </summary>
    <XmlAttribute("NomeSetor")> _
    Public Property NomeSetor() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.NomeSetor)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeSetor, value)
        End Set
    End Property

    ''' <summary>
    ''' Key with the same 0-for-NULL rule. The matching text is held in FolioGeral.
    ''' </summary>
    <XmlAttribute("FK_FolioGeral")> _
    Public Property FK_FolioGeral() As Integer
        Get
            ' Nullable read of FK_FolioGeral.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolioGeral)
            If Not resultColumn.HasValue Then
                ' A NULL key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given. FolioGeral is not updated with it.
            SetColumnValue(Columns.FK_FolioGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_FolioGeral.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolioGeralHasValue() As Boolean
        Get
            ' Nothing means the key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolioGeral) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps a stored key.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolioGeral)
            If value = False Then
                ' False clears FK_FolioGeral to NULL.
                SetColumnValue(Columns.FK_FolioGeral, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0.
                        SetColumnValue(Columns.FK_FolioGeral, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text value beside FK_FolioGeral, passed through as String.
    ''' </summary>
    <XmlAttribute("FolioGeral")> _
    Public Property FolioGeral() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.FolioGeral)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.FolioGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Key with the same 0-for-NULL rule.
    ''' </summary>
    <XmlAttribute("FK_FFGeral")> _
    Public Property FK_FFGeral() As Integer
        Get
            ' Nullable read of FK_FFGeral.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FFGeral)
            If Not resultColumn.HasValue Then
                ' A NULL key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given. FFGeral is set separately.
            SetColumnValue(Columns.FK_FFGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_FFGeral.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FFGeralHasValue() As Boolean
        Get
            ' Nothing means the key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FFGeral) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FFGeral)
            If value = False Then
                ' False clears FK_FFGeral to NULL.
                SetColumnValue(Columns.FK_FFGeral, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_FFGeral, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer value with the same 0-for-NULL rule, held next to its key FK_FFGeral.
    ''' </summary>
    <XmlAttribute("FFGeral")> _
    Public Property FFGeral() As Integer
        Get
            ' Nullable read of FFGeral.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FFGeral)
            If Not resultColumn.HasValue Then
                ' A NULL value returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given.
            SetColumnValue(Columns.FFGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FFGeral.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FFGeralHasValue() As Boolean
        Get
            ' Nothing means FFGeral is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FFGeral) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps a stored value.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FFGeral)
            If value = False Then
                ' False clears FFGeral to NULL.
                SetColumnValue(Columns.FFGeral, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0.
                        SetColumnValue(Columns.FFGeral, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Key with the same 0-for-NULL rule.
    ''' </summary>
    <XmlAttribute("FK_AtividadeGeral")> _
    Public Property FK_AtividadeGeral() As Integer
        Get
            ' Nullable read of FK_AtividadeGeral.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AtividadeGeral)
            If Not resultColumn.HasValue Then
                ' A NULL key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given. AtividadeGeral is set separately.
            SetColumnValue(Columns.FK_AtividadeGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_AtividadeGeral.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AtividadeGeralHasValue() As Boolean
        Get
            ' Nothing means the key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AtividadeGeral) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AtividadeGeral)
            If value = False Then
                ' False clears FK_AtividadeGeral to NULL.
                SetColumnValue(Columns.FK_AtividadeGeral, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_AtividadeGeral, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer value with the same 0-for-NULL rule, held next to its key FK_AtividadeGeral.
    ''' </summary>
    <XmlAttribute("AtividadeGeral")> _
    Public Property AtividadeGeral() As Integer
        Get
            ' Nullable read of AtividadeGeral.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AtividadeGeral)
            If Not resultColumn.HasValue Then
                ' A NULL value returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the Integer as given.
            SetColumnValue(Columns.AtividadeGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for AtividadeGeral.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AtividadeGeralHasValue() As Boolean
        Get
            ' Nothing means AtividadeGeral is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.AtividadeGeral) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps a stored value.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AtividadeGeral)
            If value = False Then
                ' False clears AtividadeGeral to NULL.
                SetColumnValue(Columns.AtividadeGeral, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0.
                        SetColumnValue(Columns.AtividadeGeral, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Key with the same 0-for-NULL rule. The classification text is held in ClassifEconGeral.
    ''' </summary>
    <XmlAttribute("FK_ClassifEconGeral")> _
    Public Property FK_ClassifEconGeral() As Integer
        Get
            ' Nullable read of FK_ClassifEconGeral.
            Dim resultColumn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ClassifEconGeral)
            If Not resultColumn.HasValue Then
                ' A NULL key returns 0.
                Return 0
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Sets only the key. ClassifEconGeral keeps its text.
            SetColumnValue(Columns.FK_ClassifEconGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for FK_ClassifEconGeral.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ClassifEconGeralHasValue() As Boolean
        Get
            ' Nothing means the key is NULL.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ClassifEconGeral) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ClassifEconGeral)
            If value = False Then
                ' False clears FK_ClassifEconGeral to NULL.
                SetColumnValue(Columns.FK_ClassifEconGeral, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' NULL becomes 0. A stored key is kept.
                        SetColumnValue(Columns.FK_ClassifEconGeral, 0)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Classification text of up to the declared 100 characters, passed through as String.
    ''' </summary>
    <XmlAttribute("ClassifEconGeral")> _
    Public Property ClassifEconGeral() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.ClassifEconGeral)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ClassifEconGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Audit date. A NULL reads as 1900-01-01, like the other dates.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Nullable read of CreatedOn.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not resultColumn.HasValue Then
                ' A NULL creation date returns 1900-01-01.
                Return New DateTime(1900, 1, 1)
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Stores the given date. Insert and Update both write it from their arguments.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for CreatedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' Nothing means CreatedOn is NULL.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps an existing date.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                ' False clears CreatedOn to NULL.
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' The placeholder goes only into a NULL column.
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The creator's name as text, up to the declared 250 characters.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Audit date with the same 1900-01-01 reading for NULL.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Nullable read of ModifiedOn.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not resultColumn.HasValue Then
                ' A NULL modification date returns 1900-01-01.
                Return New DateTime(1900, 1, 1)
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Stores the given date.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            ' Nothing means ModifiedOn is NULL.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read before deciding.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                ' False clears ModifiedOn to NULL.
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' The placeholder goes only into a NULL column.
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The modifier's name as text, up to the declared 250 characters.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Deletion date. A row never marked deleted reads 1900-01-01 here, so DeletedOnHasValue is the
    ''' reliable test.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' Nullable read of DeletedOn.
            Dim resultColumn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not resultColumn.HasValue Then
                ' A NULL deletion date returns 1900-01-01.
                Return New DateTime(1900, 1, 1)
            Else
                Return resultColumn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Stores the given date. Once set this way, DeletedOnHasValue reads True.
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for DeletedOn, left out of the XML form.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            ' Nothing means DeletedOn is NULL.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Read first, so that True keeps an existing date.
            Dim theRealValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If value = False Then
                ' False clears DeletedOn back to NULL.
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value Then
                    If theRealValue Is Nothing Then
                        ' The placeholder goes only into a NULL column.
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The deleter's name as text, up to the declared 250 characters.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            ' Returned as read.
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region " ActiveRecord Support "
    ''' <summary>
    ''' Writes a new row from one value per column, excluding the primary key, which the database
    ''' assigns. Every parameter is a non-nullable type and goes through the typed setters, so this
    ''' method can never store NULL. Example: passing 0 for varFK_Escola stores 0, and
    ''' FK_EscolaHasValue reads True afterwards.
    ''' </summary>
    Public Shared Sub Insert(varFK_RelacaoNecessidades As Integer, varFK_Escola As Integer, varAnoEconomico As Integer, varNumeroRelacao As Integer, varCodigoRelacao As String, varFK_Requisitante As Integer, varNomeRequisitante As String, varDataRelacao As DateTime, varObservacoes As String, varDataEconomato As DateTime, varObservacoesEconomato As String, varNumeroCabimento As Integer, varDataCabimento As DateTime, varObservacoesCabimento As String, varDataAutorizacao As DateTime, varObservacoesAutorizacao As String, varEncerrada As Boolean, varFK_TipoRelacaoNecessidades As Integer, varDescricaoTipoRelacaoNecessidades As String, varFK_RelacaoNecessidadeSASE As Integer, varFK_DestinatarioSaida As Integer, varDestinatarioSaida As String, varRelacaoSemProdutos As Boolean, varFK_Setor As Integer, varNomeSetor As String, varFK_FolioGeral As Integer, varFolioGeral As String, varFK_FFGeral As Integer, varFFGeral As Integer, varFK_AtividadeGeral As Integer, varAtividadeGeral As Integer, varFK_ClassifEconGeral As Integer, varClassifEconGeral As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' The parameterless constructor marks the row new, so the Save below performs an INSERT.
        Dim item As New M_RelacaoNecessidadesLOG()

        ' The order of these 39 assignments does not matter, because each setter touches only its
        ' own column.
        item.FK_RelacaoNecessidades = varFK_RelacaoNecessidades

        item.FK_Escola = varFK_Escola

        ' The year is stored as given. Insert validates none of its arguments.
        item.AnoEconomico = varAnoEconomico

        item.NumeroRelacao = varNumeroRelacao

        ' Strings are the only arguments that can be Nothing. They reach their setters unchanged.
        item.CodigoRelacao = varCodigoRelacao

        item.FK_Requisitante = varFK_Requisitante

        ' The name is passed separately from varFK_Requisitante, and Insert does not check that
        ' the two agree.
        item.NomeRequisitante = varNomeRequisitante

        ' A DateTime argument cannot be Nothing. A caller passing the DateTime default (year 1)
        ' hands that value to the setter, not NULL.
        item.DataRelacao = varDataRelacao

        item.Observacoes = varObservacoes

        ' Every date argument is required, so each inserted row gets a concrete DataEconomato.
        item.DataEconomato = varDataEconomato

        item.ObservacoesEconomato = varObservacoesEconomato

        item.NumeroCabimento = varNumeroCabimento

        item.DataCabimento = varDataCabimento

        item.ObservacoesCabimento = varObservacoesCabimento

        item.DataAutorizacao = varDataAutorizacao

        item.ObservacoesAutorizacao = varObservacoesAutorizacao

        ' Stores True or False. Insert cannot leave Encerrada NULL.
        item.Encerrada = varEncerrada

        item.FK_TipoRelacaoNecessidades = varFK_TipoRelacaoNecessidades

        item.DescricaoTipoRelacaoNecessidades = varDescricaoTipoRelacaoNecessidades

        item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE

        item.FK_DestinatarioSaida = varFK_DestinatarioSaida

        item.DestinatarioSaida = varDestinatarioSaida

        ' Same for RelacaoSemProdutos: always stored as True or False.
        item.RelacaoSemProdutos = varRelacaoSemProdutos

        item.FK_Setor = varFK_Setor

        item.NomeSetor = varNomeSetor

        item.FK_FolioGeral = varFK_FolioGeral

        item.FolioGeral = varFolioGeral

        item.FK_FFGeral = varFK_FFGeral

        ' FFGeral arrives as an Integer, so 0 and "no value" cannot be told apart on the way in.
        item.FFGeral = varFFGeral

        item.FK_AtividadeGeral = varFK_AtividadeGeral

        item.AtividadeGeral = varAtividadeGeral

        item.FK_ClassifEconGeral = varFK_ClassifEconGeral

        item.ClassifEconGeral = varClassifEconGeral

        ' The audit values are taken from the caller like any other column. The user name given to
        ' Save is applied separately.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Even a row that is not deleted gets a DeletedOn value, because the parameter is a plain
        ' DateTime.
        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Inside a web request, the user name comes from the request's identity. Outside one, such
        ' as in background or test code, it comes from the thread's principal.
        If Not HttpContext.Current Is Nothing Then
            ' Save receives the request user's Identity.Name. By this point all column values have
            ' been assigned.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Used whenever there is no HttpContext. The name stamped is whatever identity the
            ' calling thread carries.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row keyed by varPK_RelacaoNecessidadesLOG with the values
    ''' passed. Nothing is read from the database first, so any column the caller does not intend to
    ''' change must still be passed with its current value. As with Insert, no column can be set to
    ''' NULL through this method.
    ''' </summary>
    Public Shared Sub Update(varPK_RelacaoNecessidadesLOG As Integer, varFK_RelacaoNecessidades As Integer, varFK_Escola As Integer, varAnoEconomico As Integer, varNumeroRelacao As Integer, varCodigoRelacao As String, varFK_Requisitante As Integer, varNomeRequisitante As String, varDataRelacao As DateTime, varObservacoes As String, varDataEconomato As DateTime, varObservacoesEconomato As String, varNumeroCabimento As Integer, varDataCabimento As DateTime, varObservacoesCabimento As String, varDataAutorizacao As DateTime, varObservacoesAutorizacao As String, varEncerrada As Boolean, varFK_TipoRelacaoNecessidades As Integer, varDescricaoTipoRelacaoNecessidades As String, varFK_RelacaoNecessidadeSASE As Integer, varFK_DestinatarioSaida As Integer, varDestinatarioSaida As String, varRelacaoSemProdutos As Boolean, varFK_Setor As Integer, varNomeSetor As String, varFK_FolioGeral As Integer, varFolioGeral As String, varFK_FFGeral As Integer, varFFGeral As Integer, varFK_AtividadeGeral As Integer, varAtividadeGeral As Integer, varFK_ClassifEconGeral As Integer, varClassifEconGeral As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' A fresh object, not a loaded one. Its values come only from the parameters below.
        Dim item As New M_RelacaoNecessidadesLOG()

        ' The key picks the row to update and is the only value not written as new data.
        item.PK_RelacaoNecessidadesLOG = varPK_RelacaoNecessidadesLOG

        ' From here on the body mirrors Insert, one assignment at a time. A column added to one
        ' method needs the same line in the other.
        item.FK_RelacaoNecessidades = varFK_RelacaoNecessidades

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.NumeroRelacao = varNumeroRelacao

        ' Unlike the integer and date arguments, a string argument can be Nothing, and it is
        ' passed on unchanged.
        item.CodigoRelacao = varCodigoRelacao

        item.FK_Requisitante = varFK_Requisitante

        item.NomeRequisitante = varNomeRequisitante

        ' A required DateTime, so Update cannot set DataRelacao back to NULL.
        item.DataRelacao = varDataRelacao

        item.Observacoes = varObservacoes

        item.DataEconomato = varDataEconomato

        item.ObservacoesEconomato = varObservacoesEconomato

        item.NumeroCabimento = varNumeroCabimento

        item.DataCabimento = varDataCabimento

        item.ObservacoesCabimento = varObservacoesCabimento

        item.DataAutorizacao = varDataAutorizacao

        item.ObservacoesAutorizacao = varObservacoesAutorizacao

        ' Overwrites Encerrada with the argument. To keep the stored state, the caller must pass
        ' the current value back.
        item.Encerrada = varEncerrada

        item.FK_TipoRelacaoNecessidades = varFK_TipoRelacaoNecessidades

        item.DescricaoTipoRelacaoNecessidades = varDescricaoTipoRelacaoNecessidades

        item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE

        item.FK_DestinatarioSaida = varFK_DestinatarioSaida

        item.DestinatarioSaida = varDestinatarioSaida

        item.RelacaoSemProdutos = varRelacaoSemProdutos

        item.FK_Setor = varFK_Setor

        item.NomeSetor = varNomeSetor

        item.FK_FolioGeral = varFK_FolioGeral

        item.FolioGeral = varFolioGeral

        item.FK_FFGeral = varFK_FFGeral

        item.FFGeral = varFFGeral

        item.FK_AtividadeGeral = varFK_AtividadeGeral

        item.AtividadeGeral = varAtividadeGeral

        item.FK_ClassifEconGeral = varFK_ClassifEconGeral

        item.ClassifEconGeral = varClassifEconGeral

        ' The audit columns are overwritten too. New values here replace the CreatedOn and
        ' CreatedBy recorded when the row was inserted.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' As in Insert, DeletedOn always receives a concrete date.
        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Must come before Save. Otherwise the object is still marked new from its constructor,
        ' and Save would insert another row instead of updating this one.
        item.IsNew = False
        ' The user name is chosen the same way as in Insert: the request identity when a web
        ' request exists, otherwise the thread principal.
        If Not HttpContext.Current Is Nothing Then
            ' Save gets only the user name. The row it changes comes from the key set at the top.
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Uses the thread principal's name when no web request exists.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Columns "
    ''' <summary>
    ''' Each accessor returns the column at a fixed position in Schema.Columns. The index is valid
    ''' only while GetTableSchema adds the columns in this same order.
    ''' </summary>
    Public Shared ReadOnly Property PK_RelacaoNecessidadesLOGColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is the first column added, PK_RelacaoNecessidadesLOG.
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Index 1, the second Add in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property FK_RelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            ' Goes through Schema, so the first access from here also builds the table.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            ' Index 2 matches FK_Escola only because it is the third Columns.Add in
            ' GetTableSchema.
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' Index 3, the fourth Add, AnoEconomico.
    ''' </summary>
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' Index 4, NumeroRelacao.
    ''' </summary>
    Public Shared ReadOnly Property NumeroRelacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Index 5, CodigoRelacao.
    ''' </summary>
    Public Shared ReadOnly Property CodigoRelacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    ''' <summary>
    ''' Index 6, FK_Requisitante.
    ''' </summary>
    Public Shared ReadOnly Property FK_RequisitanteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' Index 7, NomeRequisitante.
    ''' </summary>
    Public Shared ReadOnly Property NomeRequisitanteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' Index 8, DataRelacao.
    ''' </summary>
    Public Shared ReadOnly Property DataRelacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Index 9, Observacoes.
    ''' </summary>
    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    ''' <summary>
    ''' Index 10, DataEconomato.
    ''' </summary>
    Public Shared ReadOnly Property DataEconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Index 11, ObservacoesEconomato.
    ''' </summary>
    Public Shared ReadOnly Property ObservacoesEconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Index 12, NumeroCabimento.
    ''' </summary>
    Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    ''' <summary>
    ''' Index 13, DataCabimento.
    ''' </summary>
    Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    ''' <summary>
    ''' Index 14, ObservacoesCabimento.
    ''' </summary>
    Public Shared ReadOnly Property ObservacoesCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    ''' <summary>
    ''' Index 15, DataAutorizacao.
    ''' </summary>
    Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    ''' <summary>
    ''' Index 16, ObservacoesAutorizacao.
    ''' </summary>
    Public Shared ReadOnly Property ObservacoesAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    ''' <summary>
    ''' Index 17, Encerrada, the first Boolean column.
    ''' </summary>
    Public Shared ReadOnly Property EncerradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    ''' <summary>
    ''' Index 18, FK_TipoRelacaoNecessidades.
    ''' </summary>
    Public Shared ReadOnly Property FK_TipoRelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    ''' <summary>
    ''' Index 19, DescricaoTipoRelacaoNecessidades.
    ''' </summary>
    Public Shared ReadOnly Property DescricaoTipoRelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    ''' <summary>
    ''' Index 20, FK_RelacaoNecessidadeSASE.
    ''' </summary>
    Public Shared ReadOnly Property FK_RelacaoNecessidadeSASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    ''' <summary>
    ''' Index 21, FK_DestinatarioSaida.
    ''' </summary>
    Public Shared ReadOnly Property FK_DestinatarioSaidaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    ''' <summary>
    ''' Index 22, DestinatarioSaida.
    ''' </summary>
    Public Shared ReadOnly Property DestinatarioSaidaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    ''' <summary>
    ''' Index 23, RelacaoSemProdutos.
    ''' </summary>
    Public Shared ReadOnly Property RelacaoSemProdutosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    ''' <summary>
    ''' Index 24, FK_Setor.
    ''' </summary>
    Public Shared ReadOnly Property FK_SetorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    ''' <summary>
    ''' Index 25, NomeSetor.
    ''' </summary>
    Public Shared ReadOnly Property NomeSetorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    ''' <summary>
    ''' Index 26, FK_FolioGeral.
    ''' </summary>
    Public Shared ReadOnly Property FK_FolioGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property

    ''' <summary>
    ''' Index 27, FolioGeral.
    ''' </summary>
    Public Shared ReadOnly Property FolioGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(27)
        End Get
    End Property

    ''' <summary>
    ''' Index 28, FK_FFGeral.
    ''' </summary>
    Public Shared ReadOnly Property FK_FFGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(28)
        End Get
    End Property

    ''' <summary>
    ''' Index 29, FFGeral.
    ''' </summary>
    Public Shared ReadOnly Property FFGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(29)
        End Get
    End Property

    ''' <summary>
    ''' Index 30, FK_AtividadeGeral.
    ''' </summary>
    Public Shared ReadOnly Property FK_AtividadeGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(30)
        End Get
    End Property

    ''' <summary>
    ''' Index 31, AtividadeGeral.
    ''' </summary>
    Public Shared ReadOnly Property AtividadeGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(31)
        End Get
    End Property

    ''' <summary>
    ''' Index 32, FK_ClassifEconGeral.
    ''' </summary>
    Public Shared ReadOnly Property FK_ClassifEconGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(32)
        End Get
    End Property

    ''' <summary>
    ''' Index 33, ClassifEconGeral, the last column before the audit block.
    ''' </summary>
    Public Shared ReadOnly Property ClassifEconGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(33)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indexes 34 to 39 are the six audit columns, in the order CreatedOn, CreatedBy,
            ' ModifiedOn, ModifiedBy, DeletedOn, DeletedBy.
            Return Schema.Columns(34)
        End Get
    End Property

    ''' <summary>
    ''' Index 35, CreatedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(35)
        End Get
    End Property

    ''' <summary>
    ''' Index 36, ModifiedOn.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(36)
        End Get
    End Property

    ''' <summary>
    ''' Index 37, ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(37)
        End Get
    End Property

    ''' <summary>
    ''' Index 38, DeletedOn.
    ''' </summary>
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(38)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' The last index, 39. It matches the 40 columns declared in GetTableSchema.
            Return Schema.Columns(39)
        End Get
    End Property

#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' Column names as strings, used by the typed properties and usable in queries. Each string
    ''' must equal the ColumnName set in GetTableSchema, or GetColumnValue and SetColumnValue will
    ''' not find the column.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must contain at least one instance member. This field exists
        ''' only to satisfy that rule and is not used by the record.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' Each string is the exact ColumnName given in GetTableSchema. Renaming a database column
        ''' means changing both places.
        ''' </summary>
        Public Shared PK_RelacaoNecessidadesLOG As String = "PK_RelacaoNecessidadesLOG"
        ''' <summary>
        ''' Used by both FK_RelacaoNecessidades and its HasValue flag, so a typo here would affect
        ''' both properties.
        ''' </summary>
        Public Shared FK_RelacaoNecessidades As String = "FK_RelacaoNecessidades"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared NumeroRelacao As String = "NumeroRelacao"
        Public Shared CodigoRelacao As String = "CodigoRelacao"
        Public Shared FK_Requisitante As String = "FK_Requisitante"
        Public Shared NomeRequisitante As String = "NomeRequisitante"
        Public Shared DataRelacao As String = "DataRelacao"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared DataEconomato As String = "DataEconomato"
        Public Shared ObservacoesEconomato As String = "ObservacoesEconomato"
        Public Shared NumeroCabimento As String = "NumeroCabimento"
        Public Shared DataCabimento As String = "DataCabimento"
        Public Shared ObservacoesCabimento As String = "ObservacoesCabimento"
        Public Shared DataAutorizacao As String = "DataAutorizacao"
        Public Shared ObservacoesAutorizacao As String = "ObservacoesAutorizacao"
        ''' <summary>
        ''' Shared by Encerrada and EncerradaHasValue.
        ''' </summary>
        Public Shared Encerrada As String = "Encerrada"
        Public Shared FK_TipoRelacaoNecessidades As String = "FK_TipoRelacaoNecessidades"
        ''' <summary>
        ''' Must match the ColumnName at index 19, DescricaoTipoRelacaoNecessidades.
        ''' </summary>
        Public Shared DescricaoTipoRelacaoNecessidades As String = "DescricaoTipoRelacaoNecessidades"
        Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
        Public Shared FK_DestinatarioSaida As String = "FK_DestinatarioSaida"
        Public Shared DestinatarioSaida As String = "DestinatarioSaida"
        Public Shared RelacaoSemProdutos As String = "RelacaoSemProdutos"
        Public Shared FK_Setor As String = "FK_Setor"
        Public Shared NomeSetor As String = "NomeSetor"
        Public Shared FK_FolioGeral As String = "FK_FolioGeral"
        Public Shared FolioGeral As String = "FolioGeral"
        Public Shared FK_FFGeral As String = "FK_FFGeral"
        Public Shared FFGeral As String = "FFGeral"
        Public Shared FK_AtividadeGeral As String = "FK_AtividadeGeral"
        Public Shared AtividadeGeral As String = "AtividadeGeral"
        Public Shared FK_ClassifEconGeral As String = "FK_ClassifEconGeral"
        Public Shared ClassifEconGeral As String = "ClassifEconGeral"
        ''' <summary>
        ''' The six audit names follow in the same order as indexes 34 to 39.
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        ''' <summary>
        ''' The last name, matching the column at index 39.
        ''' </summary>
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure

#End Region
End Class
#End Region


End Namespace
