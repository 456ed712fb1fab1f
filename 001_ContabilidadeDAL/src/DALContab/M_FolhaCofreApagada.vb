Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_FolhaCofreApagada, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double and DateTime column is
''' exposed as a plain value type with a companion ...HasValue property. A NULL therefore reads back
''' as 0, 0.0 or 1 January 1900, and only the HasValue property tells it apart from a stored value.
''' </summary>
<Serializable()> _
Public Class M_FolhaCofreApagada
    Inherits SubSonic.ActiveRecord(Of M_FolhaCofreApagada)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Blank record for inserting. Every constructor calls SetSQLProps first, because the schema is
    ''' built lazily and nothing else in the constructor path creates it. Column defaults are then
    ''' applied and the row is flagged as new, so a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        ' Defaults are applied before MarkNew, and whatever SetDefaults writes stays on the record
        ' until a property setter replaces it. Insert and Update replace every non-key column, so
        ' none of those defaults reaches the rows those two methods save.
        InitSetDefaults()
        ' MarkNew is the last step of both blank-record constructors. Insert relies on it so that
        ' Save adds a row. Update must undo it with IsNew = False before it saves an existing key.
        MarkNew()
    End Sub
    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With
    ''' useDatabaseDefaults False no default is applied at all; with True ForceDefaults is used
    ''' instead. Either way the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ' This is the only branch on the Boolean path that applies any defaults. ForceDefaults
            ' is inherited and is called here with no column list, so which columns it touches is
            ' decided by the base class, not by this file.
            ForceDefaults()
        End If
        ' With useDatabaseDefaults False, New(False) followed by Save inserts a record on which no
        ' default was ever applied. Only the values the caller set before saving are on it.
        MarkNew()
    End Sub
    ''' <summary>
    ''' The one place where the key, parameter and parameterless constructors apply defaults; the
    ''' Boolean constructor bypasses it.
    ''' </summary>
    Private Sub InitSetDefaults()
        ' Private, and reached from three constructors: the parameterless one, the key one and the
        ' column-and-value one. Changing how defaults are applied for all three means changing
        ' only this body.
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose PK_FolhaCofreApagada equals keyID. Defaults are applied before the load,
    ''' and the schema must already exist by then, hence the call order.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Defaults are written first and LoadByKey runs after them, so any column the load fills
        ' replaces its default. Unlike the two blank-record constructors, this path never calls
        ' MarkNew.
        LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' Loads by an arbitrary column. columnName should be one of the Columns constants so that it
    ''' matches a ColumnName declared in GetTableSchema exactly.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' As with the key constructor, defaults come first and no MarkNew call follows. For
        ' example, New(Columns.FK_Escola, 7) asks LoadByParam for a row whose FK_Escola is 7. If
        ' several rows match, LoadByParam decides which one the record ends up holding.
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared and called from every constructor and from Schema. Repeated calls cost only the
    ''' IsSchemaInitialized check inside GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' Holds no state of its own. The once-only check lives in GetTableSchema, so every caller,
        ' Shared or instance, passes through the same guard.
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Builds the schema on first access. Shared helpers such as CreateQuery and the ...Column
    ''' properties therefore work before any instance has been created.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' BaseSchema stays Nothing until the end of GetTableSchema's body assigns it. Only a
            ' read made before the first build takes this branch; every later read returns the
            ' stored table at once.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table only while IsSchemaInitialized is false, so this runs once and the
    ''' result is shared by every instance. The order of the Columns.Add calls is load-bearing. The
    ''' ...Column properties further down read Schema.Columns by position, from 0 for
    ''' PK_FolhaCofreApagada up to 45 for FK_FolhaCofreMovimentoASE. A column inserted, removed or
    ''' moved here must be matched there, or those properties return the wrong column.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The guard covers the whole body. It creates and adds 46 TableColumn objects, stores the
        ' table in BaseSchema and registers it with the provider under the name
        ' M_FolhaCofreApagada. Once the flag is true, none of this runs again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_FolhaCofreApagada", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection is created before the first Add. Each TableColumn below is also
            ' constructed with schemaTable, so every column is tied to this table object as well
            ' as added to its collection.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Table names are resolved in the dbo schema.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_FolhaCofreApagada As New TableSchema.TableColumn(schemaTable)
            ' The key is the only non-nullable column and the only auto-increment one. The
            ' database assigns it on insert, which is why Insert never sets it and Update must.
            colvarPK_FolhaCofreApagada.ColumnName = "PK_FolhaCofreApagada"
            ' The PK_FolhaCofreApagada property reads this column as a plain Integer, not as
            ' Integer?. That matches the Int32 type here and the non-nullable flag set a few lines
            ' down.
            colvarPK_FolhaCofreApagada.DataType = DbType.Int32
            ' MaxLength 0 is used for every Int32, Double and DateTime column in this table. Only
            ' the nine AnsiString columns give a positive length: 255, 50, 50, 255, 255, 255, 50,
            ' 10 and 100, in the order they are added.
            colvarPK_FolhaCofreApagada.MaxLength = 0
            ' This is the only column with AutoIncrement True; each of the other 45 sets it False.
            colvarPK_FolhaCofreApagada.AutoIncrement = True
            colvarPK_FolhaCofreApagada.IsNullable = False
            colvarPK_FolhaCofreApagada.IsPrimaryKey = True
            colvarPK_FolhaCofreApagada.IsForeignKey = False
            ' Although the database fills the key, the column is not flagged read-only. Update
            ' assigns the key through the PK_FolhaCofreApagada setter to name the row it
            ' overwrites.
            colvarPK_FolhaCofreApagada.IsReadOnly = False
            ' First Add, so the key sits at position 0, where PK_FolhaCofreApagadaColumn reads it.
            schemaTable.Columns.Add(colvarPK_FolhaCofreApagada)

            Dim colvarFK_FolhaCofre As New TableSchema.TableColumn(schemaTable)
            ' This string must match Columns.FK_FolhaCofre character for character. The
            ' FK_FolhaCofre property reads and writes the column through that constant, not
            ' through this TableColumn object.
            colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFK_FolhaCofre.DataType = DbType.Int32
            colvarFK_FolhaCofre.MaxLength = 0
            colvarFK_FolhaCofre.AutoIncrement = False
            ' Because the column is nullable, it comes as a property pair. FK_FolhaCofre can only
            ' carry a number, and FK_FolhaCofreHasValue is the way to see or set NULL. The key
            ' column is declared non-nullable and has no such companion.
            colvarFK_FolhaCofre.IsNullable = True
            colvarFK_FolhaCofre.IsPrimaryKey = False
            ' No column here is declared as a foreign key, including the ones whose names start
            ' with FK_. The schema carries no relation to other tables, and to this class the FK_
            ' values are plain integers.
            colvarFK_FolhaCofre.IsForeignKey = False
            colvarFK_FolhaCofre.IsReadOnly = False
            ' Second Add, so position 1, which FK_FolhaCofreColumn returns.
            schemaTable.Columns.Add(colvarFK_FolhaCofre)

            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            ' Position 2. FK_EscolaColumn reads Schema.Columns(2), so an Add inserted above this
            ' line would make it return a different column.
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            ' AnoEconomico is stored as an Int32, so a year is a whole number such as 2019, not a
            ' date.
            colvarAnoEconomico.DataType = DbType.Int32
            ' Int32 holds values from -2,147,483,648 to 2,147,483,647, and nothing in this class
            ' narrows that range. A year such as 19 or -5 is therefore stored as readily as 2019.
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            ' Position 3, the column behind AnoEconomicoColumn.
            schemaTable.Columns.Add(colvarAnoEconomico)

            Dim colvarFK_TipoMovimentoFolhaCofre As New TableSchema.TableColumn(schemaTable)
            colvarFK_TipoMovimentoFolhaCofre.ColumnName = "FK_TipoMovimentoFolhaCofre"
            colvarFK_TipoMovimentoFolhaCofre.DataType = DbType.Int32
            colvarFK_TipoMovimentoFolhaCofre.MaxLength = 0
            colvarFK_TipoMovimentoFolhaCofre.AutoIncrement = False
            colvarFK_TipoMovimentoFolhaCofre.IsNullable = True
            colvarFK_TipoMovimentoFolhaCofre.IsPrimaryKey = False
            colvarFK_TipoMovimentoFolhaCofre.IsForeignKey = False
            colvarFK_TipoMovimentoFolhaCofre.IsReadOnly = False
            ' Position 4. The ASE movement-type column, a separate Int32, comes much later at
            ' position 42.
            schemaTable.Columns.Add(colvarFK_TipoMovimentoFolhaCofre)

            Dim colvarData As New TableSchema.TableColumn(schemaTable)
            colvarData.ColumnName = "Data"
            ' Every DateTime column in this table is nullable. The properties below substitute 1
            ' January 1900 when one is NULL.
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = False
            ' DataHasValue reads this nullability back. It reports False while the stored value is
            ' NULL, whatever date the Data property shows for it.
            colvarData.IsNullable = True
            colvarData.IsPrimaryKey = False
            colvarData.IsForeignKey = False
            colvarData.IsReadOnly = False
            schemaTable.Columns.Add(colvarData)

            Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            ' AnsiString maps to a non-Unicode text column, so characters outside the database
            ' code page may not survive. Descricao is declared at most 255 characters.
            colvarDescricao.DataType = DbType.AnsiString
            ' The 255 limit is declared here only. The Descricao setter passes the string through
            ' unchanged, and this class never shortens a longer text before it reaches the
            ' provider.
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            ' Position 6, the first of the nine text columns.
            schemaTable.Columns.Add(colvarDescricao)

            Dim colvarNumeroDocumento As New TableSchema.TableColumn(schemaTable)
            colvarNumeroDocumento.ColumnName = "NumeroDocumento"
            ' NumeroDocumento is numeric. Document numbers with letters or leading zeros cannot be
            ' kept here, unlike NumeroMovimentoBancario further down.
            colvarNumeroDocumento.DataType = DbType.Int32
            ' A document number above 2,147,483,647, the largest Int32, cannot be held in this
            ' column.
            colvarNumeroDocumento.MaxLength = 0
            colvarNumeroDocumento.AutoIncrement = False
            colvarNumeroDocumento.IsNullable = True
            colvarNumeroDocumento.IsPrimaryKey = False
            colvarNumeroDocumento.IsForeignKey = False
            colvarNumeroDocumento.IsReadOnly = False
            ' Position 7, read by NumeroDocumentoColumn.
            schemaTable.Columns.Add(colvarNumeroDocumento)

            Dim colvarColunaCaixa As New TableSchema.TableColumn(schemaTable)
            colvarColunaCaixa.ColumnName = "ColunaCaixa"
            ' ColunaCaixa is text, not a number, so a value such as "A1" or "007" is kept exactly
            ' as given.
            colvarColunaCaixa.DataType = DbType.AnsiString
            ' ColunaCaixa holds at most 50 characters.
            colvarColunaCaixa.MaxLength = 50
            colvarColunaCaixa.AutoIncrement = False
            colvarColunaCaixa.IsNullable = True
            colvarColunaCaixa.IsPrimaryKey = False
            colvarColunaCaixa.IsForeignKey = False
            colvarColunaCaixa.IsReadOnly = False
            ' Position 8, the last column before the four Double amounts at positions 9 to 12.
            schemaTable.Columns.Add(colvarColunaCaixa)

            Dim colvarEscolaDebito As New TableSchema.TableColumn(schemaTable)
            colvarEscolaDebito.ColumnName = "EscolaDebito"
            ' The four amount columns (EscolaDebito, EscolaCredito, CaixaDebito, CaixaCredito) are
            ' binary Double values. Compare them with a tolerance rather than exact equality,
            ' since 0.1 + 0.2 evaluates to 0.30000000000000004.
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
            ' A Double keeps roughly 15 to 17 significant decimal digits. A credit such as
            ' 1234567.89 is therefore held as the nearest binary value, not as that exact decimal.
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
            ' CaixaDebito and CaixaCredito repeat the settings of EscolaDebito and EscolaCredito.
            ' Only the name and the position (11 and 12) differ.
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
            ' FK_FolhaCofreInicial is a second integer reference alongside FK_FolhaCofre. Both are
            ' nullable and unconstrained here.
            colvarFK_FolhaCofreInicial.DataType = DbType.Int32
            colvarFK_FolhaCofreInicial.MaxLength = 0
            colvarFK_FolhaCofreInicial.AutoIncrement = False
            colvarFK_FolhaCofreInicial.IsNullable = True
            colvarFK_FolhaCofreInicial.IsPrimaryKey = False
            colvarFK_FolhaCofreInicial.IsForeignKey = False
            colvarFK_FolhaCofreInicial.IsReadOnly = False
            ' Position 13, right after the four amounts.
            schemaTable.Columns.Add(colvarFK_FolhaCofreInicial)

            Dim colvarEnderecoIP As New TableSchema.TableColumn(schemaTable)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            ' EnderecoIP is text of at most 50 characters. That fits a dotted IPv4 address (15
            ' characters) and the full textual form of an IPv6 address (39 characters).
            colvarEnderecoIP.MaxLength = 50
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False
            ' Position 14, the last column before the audit group that starts with CreatedOn.
            schemaTable.Columns.Add(colvarEnderecoIP)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy are ordinary nullable columns in
            ' this schema. Insert and Update write whatever values the caller passes for them.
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
            ' Free text of up to 255 characters. Insert and Update fill it from their varCreatedBy
            ' argument; the user name they pass to Save is a separate argument.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 255
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            ' Same type and nullability as CreatedOn, and the ModifiedOn getter uses the same 1
            ' January 1900 substitute when it is NULL.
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
            ' ModifiedBy matches CreatedBy: AnsiString, 255 characters, nullable.
            colvarModifiedBy.MaxLength = 255
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDataLevantamento As New TableSchema.TableColumn(schemaTable)
            colvarDataLevantamento.ColumnName = "DataLevantamento"
            ' DataLevantamento is one of the eight DateTime columns here. All are nullable, and
            ' all read back as 1 January 1900 when NULL.
            colvarDataLevantamento.DataType = DbType.DateTime
            colvarDataLevantamento.MaxLength = 0
            colvarDataLevantamento.AutoIncrement = False
            colvarDataLevantamento.IsNullable = True
            colvarDataLevantamento.IsPrimaryKey = False
            colvarDataLevantamento.IsForeignKey = False
            colvarDataLevantamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataLevantamento)

            Dim colvarNumeroMovimentoBancario As New TableSchema.TableColumn(schemaTable)
            colvarNumeroMovimentoBancario.ColumnName = "NumeroMovimentoBancario"
            ' Unlike the other Numero... columns, which are Int32, NumeroMovimentoBancario is text
            ' of up to 255 characters. It can therefore keep leading zeros and non-digit
            ' characters.
            colvarNumeroMovimentoBancario.DataType = DbType.AnsiString
            colvarNumeroMovimentoBancario.MaxLength = 255
            colvarNumeroMovimentoBancario.AutoIncrement = False
            colvarNumeroMovimentoBancario.IsNullable = True
            colvarNumeroMovimentoBancario.IsPrimaryKey = False
            colvarNumeroMovimentoBancario.IsForeignKey = False
            colvarNumeroMovimentoBancario.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroMovimentoBancario)

            Dim colvarFK_RelNec As New TableSchema.TableColumn(schemaTable)
            colvarFK_RelNec.ColumnName = "FK_RelNec"
            ' FK_RelNec and NumeroRelNec are stored side by side: one integer reference and one
            ' integer number. Nothing here keeps them consistent with each other.
            colvarFK_RelNec.DataType = DbType.Int32
            colvarFK_RelNec.MaxLength = 0
            colvarFK_RelNec.AutoIncrement = False
            colvarFK_RelNec.IsNullable = True
            colvarFK_RelNec.IsPrimaryKey = False
            colvarFK_RelNec.IsForeignKey = False
            colvarFK_RelNec.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RelNec)

            Dim colvarNumeroRelNec As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRelNec.ColumnName = "NumeroRelNec"
            ' Int32 like FK_RelNec just above; the two sit at positions 21 and 22.
            colvarNumeroRelNec.DataType = DbType.Int32
            colvarNumeroRelNec.MaxLength = 0
            colvarNumeroRelNec.AutoIncrement = False
            colvarNumeroRelNec.IsNullable = True
            colvarNumeroRelNec.IsPrimaryKey = False
            colvarNumeroRelNec.IsForeignKey = False
            colvarNumeroRelNec.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRelNec)

            Dim colvarFK_Encargo As New TableSchema.TableColumn(schemaTable)
            colvarFK_Encargo.ColumnName = "FK_Encargo"
            ' FK_Encargo, NumeroCompromisso and NumeroRDF are three more nullable Int32 columns,
            ' at positions 23 to 25, each with its own HasValue property.
            colvarFK_Encargo.DataType = DbType.Int32
            colvarFK_Encargo.MaxLength = 0
            colvarFK_Encargo.AutoIncrement = False
            colvarFK_Encargo.IsNullable = True
            colvarFK_Encargo.IsPrimaryKey = False
            colvarFK_Encargo.IsForeignKey = False
            colvarFK_Encargo.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Encargo)

            Dim colvarNumeroCompromisso As New TableSchema.TableColumn(schemaTable)
            colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
            colvarNumeroCompromisso.DataType = DbType.Int32
            colvarNumeroCompromisso.MaxLength = 0
            colvarNumeroCompromisso.AutoIncrement = False
            colvarNumeroCompromisso.IsNullable = True
            colvarNumeroCompromisso.IsPrimaryKey = False
            colvarNumeroCompromisso.IsForeignKey = False
            colvarNumeroCompromisso.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroCompromisso)

            Dim colvarNumeroRDF As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRDF.ColumnName = "NumeroRDF"
            colvarNumeroRDF.DataType = DbType.Int32
            colvarNumeroRDF.MaxLength = 0
            colvarNumeroRDF.AutoIncrement = False
            colvarNumeroRDF.IsNullable = True
            colvarNumeroRDF.IsPrimaryKey = False
            colvarNumeroRDF.IsForeignKey = False
            colvarNumeroRDF.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRDF)

            Dim colvarDataAutorizacaoPagamento As New TableSchema.TableColumn(schemaTable)
            colvarDataAutorizacaoPagamento.ColumnName = "DataAutorizacaoPagamento"
            ' Position 26. The integer NumeroAutorizacaoPag follows at 27 as its own column.
            colvarDataAutorizacaoPagamento.DataType = DbType.DateTime
            colvarDataAutorizacaoPagamento.MaxLength = 0
            colvarDataAutorizacaoPagamento.AutoIncrement = False
            colvarDataAutorizacaoPagamento.IsNullable = True
            colvarDataAutorizacaoPagamento.IsPrimaryKey = False
            colvarDataAutorizacaoPagamento.IsForeignKey = False
            colvarDataAutorizacaoPagamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataAutorizacaoPagamento)

            Dim colvarNumeroAutorizacaoPag As New TableSchema.TableColumn(schemaTable)
            colvarNumeroAutorizacaoPag.ColumnName = "NumeroAutorizacaoPag"
            colvarNumeroAutorizacaoPag.DataType = DbType.Int32
            colvarNumeroAutorizacaoPag.MaxLength = 0
            colvarNumeroAutorizacaoPag.AutoIncrement = False
            colvarNumeroAutorizacaoPag.IsNullable = True
            colvarNumeroAutorizacaoPag.IsPrimaryKey = False
            colvarNumeroAutorizacaoPag.IsForeignKey = False
            colvarNumeroAutorizacaoPag.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroAutorizacaoPag)

            Dim colvarNumeroFolhaVencimentos As New TableSchema.TableColumn(schemaTable)
            colvarNumeroFolhaVencimentos.ColumnName = "NumeroFolhaVencimentos"
            ' Position 28, a standalone Int32 between the payment-authorisation pair and the
            ' material requisition run.
            colvarNumeroFolhaVencimentos.DataType = DbType.Int32
            colvarNumeroFolhaVencimentos.MaxLength = 0
            colvarNumeroFolhaVencimentos.AutoIncrement = False
            colvarNumeroFolhaVencimentos.IsNullable = True
            colvarNumeroFolhaVencimentos.IsPrimaryKey = False
            colvarNumeroFolhaVencimentos.IsForeignKey = False
            colvarNumeroFolhaVencimentos.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroFolhaVencimentos)

            Dim colvarFK_RequisicaoMaterial As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoMaterial.ColumnName = "FK_RequisicaoMaterial"
            ' FK_RequisicaoMaterial opens a run of four columns at positions 29 to 32: reference,
            ' number, amount and date, typed Int32, Int32, Double and DateTime.
            colvarFK_RequisicaoMaterial.DataType = DbType.Int32
            colvarFK_RequisicaoMaterial.MaxLength = 0
            colvarFK_RequisicaoMaterial.AutoIncrement = False
            colvarFK_RequisicaoMaterial.IsNullable = True
            colvarFK_RequisicaoMaterial.IsPrimaryKey = False
            colvarFK_RequisicaoMaterial.IsForeignKey = False
            colvarFK_RequisicaoMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RequisicaoMaterial)

            Dim colvarNumeroRequisicaoMaterial As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRequisicaoMaterial.ColumnName = "NumeroRequisicaoMaterial"
            colvarNumeroRequisicaoMaterial.DataType = DbType.Int32
            colvarNumeroRequisicaoMaterial.MaxLength = 0
            colvarNumeroRequisicaoMaterial.AutoIncrement = False
            colvarNumeroRequisicaoMaterial.IsNullable = True
            colvarNumeroRequisicaoMaterial.IsPrimaryKey = False
            colvarNumeroRequisicaoMaterial.IsForeignKey = False
            colvarNumeroRequisicaoMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRequisicaoMaterial)

            Dim colvarValorRequisicaoMaterial As New TableSchema.TableColumn(schemaTable)
            colvarValorRequisicaoMaterial.ColumnName = "ValorRequisicaoMaterial"
            ' ValorRequisicaoMaterial and ValorRequisicaoPessoal are Double amounts, with the same
            ' rounding behaviour as the ledger amounts above.
            colvarValorRequisicaoMaterial.DataType = DbType.Double
            colvarValorRequisicaoMaterial.MaxLength = 0
            colvarValorRequisicaoMaterial.AutoIncrement = False
            colvarValorRequisicaoMaterial.IsNullable = True
            colvarValorRequisicaoMaterial.IsPrimaryKey = False
            colvarValorRequisicaoMaterial.IsForeignKey = False
            colvarValorRequisicaoMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorRequisicaoMaterial)

            Dim colvarDataRequisicaoMaterial As New TableSchema.TableColumn(schemaTable)
            colvarDataRequisicaoMaterial.ColumnName = "DataRequisicaoMaterial"
            colvarDataRequisicaoMaterial.DataType = DbType.DateTime
            colvarDataRequisicaoMaterial.MaxLength = 0
            colvarDataRequisicaoMaterial.AutoIncrement = False
            colvarDataRequisicaoMaterial.IsNullable = True
            colvarDataRequisicaoMaterial.IsPrimaryKey = False
            colvarDataRequisicaoMaterial.IsForeignKey = False
            colvarDataRequisicaoMaterial.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataRequisicaoMaterial)

            Dim colvarFK_RequisicaoPessoal As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoPessoal.ColumnName = "FK_RequisicaoPessoal"
            ' FK_RequisicaoPessoal opens the matching run at positions 33 to 36, with the same
            ' four types in the same order.
            colvarFK_RequisicaoPessoal.DataType = DbType.Int32
            colvarFK_RequisicaoPessoal.MaxLength = 0
            colvarFK_RequisicaoPessoal.AutoIncrement = False
            colvarFK_RequisicaoPessoal.IsNullable = True
            colvarFK_RequisicaoPessoal.IsPrimaryKey = False
            colvarFK_RequisicaoPessoal.IsForeignKey = False
            colvarFK_RequisicaoPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RequisicaoPessoal)

            Dim colvarNumeroRequisicaoPessoal As New TableSchema.TableColumn(schemaTable)
            colvarNumeroRequisicaoPessoal.ColumnName = "NumeroRequisicaoPessoal"
            colvarNumeroRequisicaoPessoal.DataType = DbType.Int32
            colvarNumeroRequisicaoPessoal.MaxLength = 0
            colvarNumeroRequisicaoPessoal.AutoIncrement = False
            colvarNumeroRequisicaoPessoal.IsNullable = True
            colvarNumeroRequisicaoPessoal.IsPrimaryKey = False
            colvarNumeroRequisicaoPessoal.IsForeignKey = False
            colvarNumeroRequisicaoPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroRequisicaoPessoal)

            Dim colvarValorRequisicaoPessoal As New TableSchema.TableColumn(schemaTable)
            colvarValorRequisicaoPessoal.ColumnName = "ValorRequisicaoPessoal"
            colvarValorRequisicaoPessoal.DataType = DbType.Double
            colvarValorRequisicaoPessoal.MaxLength = 0
            colvarValorRequisicaoPessoal.AutoIncrement = False
            colvarValorRequisicaoPessoal.IsNullable = True
            colvarValorRequisicaoPessoal.IsPrimaryKey = False
            colvarValorRequisicaoPessoal.IsForeignKey = False
            colvarValorRequisicaoPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorRequisicaoPessoal)

            Dim colvarDataRequisicaoPessoal As New TableSchema.TableColumn(schemaTable)
            colvarDataRequisicaoPessoal.ColumnName = "DataRequisicaoPessoal"
            colvarDataRequisicaoPessoal.DataType = DbType.DateTime
            colvarDataRequisicaoPessoal.MaxLength = 0
            colvarDataRequisicaoPessoal.AutoIncrement = False
            colvarDataRequisicaoPessoal.IsNullable = True
            colvarDataRequisicaoPessoal.IsPrimaryKey = False
            colvarDataRequisicaoPessoal.IsForeignKey = False
            colvarDataRequisicaoPessoal.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataRequisicaoPessoal)

            Dim colvarFK_Guia As New TableSchema.TableColumn(schemaTable)
            colvarFK_Guia.ColumnName = "FK_Guia"
            ' Position 37, a single Int32 between the personnel requisition run and the
            ' unpaid-revenue columns.
            colvarFK_Guia.DataType = DbType.Int32
            colvarFK_Guia.MaxLength = 0
            colvarFK_Guia.AutoIncrement = False
            colvarFK_Guia.IsNullable = True
            colvarFK_Guia.IsPrimaryKey = False
            colvarFK_Guia.IsForeignKey = False
            colvarFK_Guia.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Guia)

            Dim colvarFK_ReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarFK_ReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
            ' The unpaid-revenue columns are not contiguous. Positions 38 to 41 hold reference,
            ' number, date and NIF. Position 42 is FK_TipoMovimentoFolhaCofreASE, and positions 43
            ' and 44 continue with FF and classification.
            colvarFK_ReceitaNaoCobrada.DataType = DbType.Int32
            colvarFK_ReceitaNaoCobrada.MaxLength = 0
            colvarFK_ReceitaNaoCobrada.AutoIncrement = False
            colvarFK_ReceitaNaoCobrada.IsNullable = True
            colvarFK_ReceitaNaoCobrada.IsPrimaryKey = False
            colvarFK_ReceitaNaoCobrada.IsForeignKey = False
            colvarFK_ReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_ReceitaNaoCobrada)

            Dim colvarNumeroReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarNumeroReceitaNaoCobrada.ColumnName = "NumeroReceitaNaoCobrada"
            colvarNumeroReceitaNaoCobrada.DataType = DbType.Int32
            colvarNumeroReceitaNaoCobrada.MaxLength = 0
            colvarNumeroReceitaNaoCobrada.AutoIncrement = False
            colvarNumeroReceitaNaoCobrada.IsNullable = True
            colvarNumeroReceitaNaoCobrada.IsPrimaryKey = False
            colvarNumeroReceitaNaoCobrada.IsForeignKey = False
            colvarNumeroReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroReceitaNaoCobrada)

            Dim colvarDataReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarDataReceitaNaoCobrada.ColumnName = "DataReceitaNaoCobrada"
            colvarDataReceitaNaoCobrada.DataType = DbType.DateTime
            colvarDataReceitaNaoCobrada.MaxLength = 0
            colvarDataReceitaNaoCobrada.AutoIncrement = False
            colvarDataReceitaNaoCobrada.IsNullable = True
            colvarDataReceitaNaoCobrada.IsPrimaryKey = False
            colvarDataReceitaNaoCobrada.IsForeignKey = False
            colvarDataReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataReceitaNaoCobrada)

            Dim colvarNIFReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarNIFReceitaNaoCobrada.ColumnName = "NIFReceitaNaoCobrada"
            ' NIFReceitaNaoCobrada is text (at most 50 characters), not a number, so leading zeros
            ' are preserved.
            colvarNIFReceitaNaoCobrada.DataType = DbType.AnsiString
            colvarNIFReceitaNaoCobrada.MaxLength = 50
            colvarNIFReceitaNaoCobrada.AutoIncrement = False
            colvarNIFReceitaNaoCobrada.IsNullable = True
            colvarNIFReceitaNaoCobrada.IsPrimaryKey = False
            colvarNIFReceitaNaoCobrada.IsForeignKey = False
            colvarNIFReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarNIFReceitaNaoCobrada)

            Dim colvarFK_TipoMovimentoFolhaCofreASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_TipoMovimentoFolhaCofreASE.ColumnName = "FK_TipoMovimentoFolhaCofreASE"
            ' Position 42, placed between NIFReceitaNaoCobrada and FFReceitaNaoCobrada.
            colvarFK_TipoMovimentoFolhaCofreASE.DataType = DbType.Int32
            colvarFK_TipoMovimentoFolhaCofreASE.MaxLength = 0
            colvarFK_TipoMovimentoFolhaCofreASE.AutoIncrement = False
            colvarFK_TipoMovimentoFolhaCofreASE.IsNullable = True
            colvarFK_TipoMovimentoFolhaCofreASE.IsPrimaryKey = False
            colvarFK_TipoMovimentoFolhaCofreASE.IsForeignKey = False
            colvarFK_TipoMovimentoFolhaCofreASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_TipoMovimentoFolhaCofreASE)

            Dim colvarFFReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarFFReceitaNaoCobrada.ColumnName = "FFReceitaNaoCobrada"
            colvarFFReceitaNaoCobrada.DataType = DbType.AnsiString
            ' FFReceitaNaoCobrada accepts at most 10 characters, the shortest limit in the table.
            colvarFFReceitaNaoCobrada.MaxLength = 10
            colvarFFReceitaNaoCobrada.AutoIncrement = False
            colvarFFReceitaNaoCobrada.IsNullable = True
            colvarFFReceitaNaoCobrada.IsPrimaryKey = False
            colvarFFReceitaNaoCobrada.IsForeignKey = False
            colvarFFReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarFFReceitaNaoCobrada)

            Dim colvarClassificacaoReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
            colvarClassificacaoReceitaNaoCobrada.ColumnName = "ClassificacaoReceitaNaoCobrada"
            colvarClassificacaoReceitaNaoCobrada.DataType = DbType.AnsiString
            ' ClassificacaoReceitaNaoCobrada accepts at most 100 characters.
            colvarClassificacaoReceitaNaoCobrada.MaxLength = 100
            colvarClassificacaoReceitaNaoCobrada.AutoIncrement = False
            colvarClassificacaoReceitaNaoCobrada.IsNullable = True
            colvarClassificacaoReceitaNaoCobrada.IsPrimaryKey = False
            colvarClassificacaoReceitaNaoCobrada.IsForeignKey = False
            colvarClassificacaoReceitaNaoCobrada.IsReadOnly = False
            schemaTable.Columns.Add(colvarClassificacaoReceitaNaoCobrada)

            Dim colvarFK_FolhaCofreMovimentoASE As New TableSchema.TableColumn(schemaTable)
            colvarFK_FolhaCofreMovimentoASE.ColumnName = "FK_FolhaCofreMovimentoASE"
            ' The last column definition, which ends up at position 45.
            colvarFK_FolhaCofreMovimentoASE.DataType = DbType.Int32
            colvarFK_FolhaCofreMovimentoASE.MaxLength = 0
            colvarFK_FolhaCofreMovimentoASE.AutoIncrement = False
            colvarFK_FolhaCofreMovimentoASE.IsNullable = True
            colvarFK_FolhaCofreMovimentoASE.IsPrimaryKey = False
            colvarFK_FolhaCofreMovimentoASE.IsForeignKey = False
            colvarFK_FolhaCofreMovimentoASE.IsReadOnly = False
            ' This final Add brings the count to 46. FK_FolhaCofreMovimentoASEColumn reads index
            ' 45, so a column added after this line needs a new accessor at index 46 and a new
            ' constant in Columns.
            schemaTable.Columns.Add(colvarFK_FolhaCofreMovimentoASE)

            ' BaseSchema is assigned before the schema is registered with the provider. Schema
            ' then returns the same object the provider holds, and queries built by table name
            ' resolve to these column definitions.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_FolhaCofreApagada", schemaTable)
        End If
    End Sub
#End Region

#Region " Query Accessor "
    ''' <summary>
    ''' Builds a query over the shared schema. Reading Schema creates it first when needed, so no
    ''' instance is required.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call builds a new Query over the same shared table description. Conditions added to
        ' one returned query do not appear in another.
        Return New Query(Schema)
    End Function
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Assigned by the database on insert. Set it only when addressing an existing row, as Update
    ''' does.
    ''' </summary>
    <XmlAttribute("PK_FolhaCofreApagada")> _
    Public Property PK_FolhaCofreApagada() As Integer
        Get
            ' Read as Integer rather than Integer?, unlike every other numeric property here,
            ' because the schema declares the key non-nullable. There is no
            ' PK_FolhaCofreApagadaHasValue.
            Return GetColumnValue(Of Integer)(Columns.PK_FolhaCofreApagada)
        End Get
        Set(ByVal value As Integer)
            ' Insert never calls this setter and leaves the key to the database. Update calls it
            ' first, so the saved record addresses an existing row.
            SetColumnValue(Columns.PK_FolhaCofreApagada, value)
        End Set
    End Property

    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre() As Integer
        Get
            ' A NULL column gives Nothing, and Nothing returned from an Integer property becomes
            ' 0. A missing FK_FolhaCofre and a stored 0 therefore read the same; use
            ' FK_FolhaCofreHasValue to tell them apart.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' Returning the Integer? from an Integer property unwraps it. This branch runs
                ' only when a value is present, so a stored 17 comes back as 17.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a number, so this setter alone cannot put the column back to NULL. Use
            ' FK_FolhaCofreHasValue = False for that.
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag out of XML. A NULL FK_FolhaCofre is serialized through the getter
    ''' as 0, and after deserialization the column holds 0, not NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue() As Boolean
        Get
            ' The column is read afresh on every call, and no flag is cached. A NULL written
            ' through the setter below is therefore seen by the very next read.
            If Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            ' False clears the column to NULL. True only fills in 0 when the column is NULL, so an
            ' existing value such as 17 is left as it is.
            If value = False Then
                ' Passing Nothing to SetColumnValue is how every HasValue setter in this class
                ' produces NULL. The FK_FolhaCofre setter takes an Integer and so can never pass
                ' it.
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Reached only when value is True and the column is NULL. VB's And evaluates both
                ' operands, which changes nothing here because neither has a side effect.
                SetColumnValue(Columns.FK_FolhaCofre, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' NULL reads as 0, indistinguishable from an FK_Escola of 0 unless FK_EscolaHasValue
            ' is checked.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' Unwrapped to a plain Integer. A school reference of 5 and the 0 substituted for
                ' NULL have the same type, which is why callers need FK_EscolaHasValue.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            ' Only the raw Integer? decides the answer; the FK_Escola getter plays no part. A
            ' stored 0 reports True and NULL reports False.
            If Not GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            ' Setting True on a NULL column stores a real 0. From then on FK_EscolaHasValue
            ' reports True even though no school was chosen.
            If value = False Then
                ' Clears FK_Escola whether or not it held a value. Setting False twice has the
                ' same effect as once.
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' NULL reads as year 0. Callers filtering by AnoEconomico should check
            ' AnoEconomicoHasValue first.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' For a stored 2019 the Integer? holds 2019, and that value is returned unchanged.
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
            ' Reports whether a year was recorded. It is False for a NULL column even though
            ' AnoEconomico returns 0 for it.
            If Not GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            ' True never overwrites an existing year: with AnoEconomico 2019 stored, setting True
            ' leaves 2019.
            If value = False Then
                ' After this, AnoEconomico returns 0 and AnoEconomicoHasValue returns False until
                ' a year is assigned again.
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_TipoMovimentoFolhaCofre")> _
    Public Property FK_TipoMovimentoFolhaCofre() As Integer
        Get
            ' NULL reads as 0, the same as a stored movement type of 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofre)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored movement type such as 3 is returned as 3; only the NULL case goes
                ' through the branch above.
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
            ' Reads FK_TipoMovimentoFolhaCofre as Integer? and reports its HasValue. The If/Else
            ' returns exactly that flag.
            If Not GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofre).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofre)
            ' False is the only way, besides assigning through the record directly, to make
            ' FK_TipoMovimentoFolhaCofre NULL again.
            If value = False Then
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofre, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofre, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            ' The substitute for NULL is 1 January 1900, not DateTime.MinValue. A Data explicitly
            ' stored as 1900-01-01 reads the same as a missing one; DataHasValue separates them.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.Data)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored date keeps its time of day, for example 14:30. Only the NULL case
                ' yields the fixed midnight of 1 January 1900.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Always stores a date. Assigning the value the getter returned for a NULL column
            ' turns that NULL into a stored 1900-01-01.
            SetColumnValue(Columns.Data, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataHasValue() As Boolean
        Get
            ' Tells a real 1900-01-01 from a NULL only while the column itself is NULL. Once the
            ' setter's True branch or the Data setter has stored that date, this returns True.
            If Not GetColumnValue(Of DateTime?)(Columns.Data).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.Data)
            If value = False Then
                ' Clears Data. Afterwards the Data getter again yields 1 January 1900, now backed
                ' by NULL rather than a stored date.
                SetColumnValue(Columns.Data, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' True on a NULL Data stores 1900-01-01 as a real value, so later reads cannot
                ' tell it from an entered date.
                SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            ' Text columns have no HasValue companion and no substitute. The getter passes through
            ' whatever the record holds.
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            ' Nothing assigned here reaches SetColumnValue as Nothing, the same call the HasValue
            ' setters use for NULL. Text columns have no HasValue property, so this is their way
            ' to lose a value.
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("NumeroDocumento")> _
    Public Property NumeroDocumento() As Integer
        Get
            ' NULL reads as document number 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroDocumento)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored document number such as 3051 is returned as 3051.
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
            ' A stored document number of 0 reports True here, while a NULL reports False;
            ' NumeroDocumento returns 0 for both.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroDocumento).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            ' True keeps any existing document number; it only writes 0 when the column is NULL.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroDocumento)
            If value = False Then
                ' Clears the document number; NumeroDocumento then returns 0 and this property
                ' False.
                SetColumnValue(Columns.NumeroDocumento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroDocumento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ColunaCaixa")> _
    Public Property ColunaCaixa() As String
        Get
            ' No substitute value and no length check here. The 50-character limit is declared
            ' only in the schema.
            Return GetColumnValue(Of String)(Columns.ColunaCaixa)
        End Get
        Set(ByVal value As String)
            ' A string longer than the declared 50 characters is handed to the record unchanged.
            SetColumnValue(Columns.ColunaCaixa, value)
        End Set
    End Property

    <XmlAttribute("EscolaDebito")> _
    Public Property EscolaDebito() As Double
        Get
            ' Return Nothing from a Double property yields 0.0. A missing EscolaDebito therefore
            ' adds nothing to a total built from this getter, exactly like a stored zero.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.EscolaDebito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored 125.5 returns 125.5. The Double? is unwrapped only in this branch,
                ' where a value is present.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            ' Any Double is accepted, including negative amounts, NaN and infinity. No range is
            ' enforced here.
            SetColumnValue(Columns.EscolaDebito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EscolaDebitoHasValue() As Boolean
        Get
            ' Reads EscolaDebito as Double? each time; the If/Else returns exactly its HasValue.
            If Not GetColumnValue(Of Double?)(Columns.EscolaDebito).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.EscolaDebito)
            If value = False Then
                ' Clears the debit amount. Any total built from the EscolaDebito getter then
                ' counts this row as 0.0.
                SetColumnValue(Columns.EscolaDebito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Writes the literal 0 when EscolaDebito is NULL and value is True. A stored
                ' amount such as 80.25 is left untouched.
                SetColumnValue(Columns.EscolaDebito, 0)
            End If
        End Set
    End Property

    <XmlAttribute("EscolaCredito")> _
    Public Property EscolaCredito() As Double
        Get
            ' NULL reads as 0.0, the same as a credit of zero.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.EscolaCredito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' Returns the stored credit as given, for example 250.75, with no rounding applied
                ' here.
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
            ' True means a credit was recorded, even a credit of exactly 0.0.
            If Not GetColumnValue(Of Double?)(Columns.EscolaCredito).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.EscolaCredito)
            ' False makes EscolaCredito NULL; True only writes 0.0 when it is NULL, so a stored
            ' 250.75 survives.
            If value = False Then
                SetColumnValue(Columns.EscolaCredito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.EscolaCredito, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CaixaDebito")> _
    Public Property CaixaDebito() As Double
        Get
            ' NULL reads as 0.0. CaixaDebitoHasValue is the only way to see that no amount was
            ' recorded.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.CaixaDebito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored 100.0 returns 100.0. CaixaDebito minus CaixaCredito computed through
                ' these getters gives 100.0 both when CaixaCredito is NULL and when it holds 0.0.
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
            ' Reports whether CaixaDebito holds a value, reading the column as Double? on every
            ' call.
            If Not GetColumnValue(Of Double?)(Columns.CaixaDebito).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.CaixaDebito)
            If value = False Then
                ' Clears CaixaDebito to NULL, whatever amount it held.
                SetColumnValue(Columns.CaixaDebito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only reached for a NULL column. The CaixaDebito getter returns 0.0 both before
                ' and after this write; only CaixaDebitoHasValue changes, from False to True.
                SetColumnValue(Columns.CaixaDebito, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CaixaCredito")> _
    Public Property CaixaCredito() As Double
        Get
            ' NULL reads as 0.0, like the other three amount columns.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.CaixaCredito)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' The stored credit is returned as it is.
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
            ' A CaixaCredito of 0.0 reports True and a NULL reports False; the getter cannot tell
            ' these apart.
            If Not GetColumnValue(Of Double?)(Columns.CaixaCredito).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.CaixaCredito)
            If value = False Then
                ' Clears CaixaCredito to NULL.
                SetColumnValue(Columns.CaixaCredito, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.CaixaCredito, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_FolhaCofreInicial")> _
    Public Property FK_FolhaCofreInicial() As Integer
        Get
            ' NULL reads as 0; check FK_FolhaCofreInicialHasValue before treating 0 as a
            ' reference.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreInicial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored reference such as 12 is returned as 12.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreInicial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaCofreInicialHasValue() As Boolean
        Get
            ' Checks the raw Integer? for FK_FolhaCofreInicial; the substituted 0 plays no part.
            If Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreInicial).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreInicial)
            If value = False Then
                ' Clears FK_FolhaCofreInicial. FK_FolhaCofre is a separate column and is not
                ' touched.
                SetColumnValue(Columns.FK_FolhaCofreInicial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_FolhaCofreInicial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("EnderecoIP")> _
    Public Property EnderecoIP() As String
        Get
            ' Passed through unchanged. EnderecoIP is only as long as the schema allows, 50
            ' characters.
            Return GetColumnValue(Of String)(Columns.EnderecoIP)
        End Get
        Set(ByVal value As String)
            ' Stored as given. A value longer than 50 characters is not shortened here.
            SetColumnValue(Columns.EnderecoIP, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' NULL reads as 1 January 1900, so a record never given a creation time appears
            ' created on that day.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored creation time is returned with its full date and time.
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
            ' The way to tell a record with no creation time from one created on 1 January 1900.
            If Not GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                ' Clears CreatedOn. The CreatedOn getter then falls back to 1 January 1900.
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' True on a NULL CreatedOn stores 1900-01-01 permanently.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' No substitute value. The schema limit is 255 characters.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            ' CreatedBy is stored exactly as passed, including Nothing.
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' NULL reads as 1 January 1900, the same sentinel as CreatedOn. Ordering by this
            ' getter places unmodified rows first.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored modification time is returned unchanged.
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
            ' Reports whether a modification time was recorded. It reads the column itself, not
            ' the getter's substitute.
            If Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                ' Clears ModifiedOn to NULL.
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Writes the same date the getter already returns for NULL. ModifiedOn reads the
                ' same before and after; only ModifiedOnHasValue turns True.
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
            ' ModifiedBy is stored as passed, including Nothing.
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DataLevantamento")> _
    Public Property DataLevantamento() As DateTime
        Get
            ' NULL reads as 1 January 1900. DataLevantamentoHasValue distinguishes a missing date
            ' from a stored one.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataLevantamento)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored DataLevantamento is returned as it is.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataLevantamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataLevantamentoHasValue() As Boolean
        Get
            ' False while DataLevantamento is NULL, even though the getter shows 1 January 1900.
            If Not GetColumnValue(Of DateTime?)(Columns.DataLevantamento).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataLevantamento)
            If value = False Then
                ' Clears DataLevantamento.
                SetColumnValue(Columns.DataLevantamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' The getter showed 1 January 1900 before this and shows the same date after. The
                ' difference is that DataLevantamentoHasValue now reports True.
                SetColumnValue(Columns.DataLevantamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("NumeroMovimentoBancario")> _
    Public Property NumeroMovimentoBancario() As String
        Get
            ' Text, not a number, so values such as "000123" keep their leading zeros.
            Return GetColumnValue(Of String)(Columns.NumeroMovimentoBancario)
        End Get
        Set(ByVal value As String)
            ' Stored as text, so "000123" and "123" remain two different values.
            SetColumnValue(Columns.NumeroMovimentoBancario, value)
        End Set
    End Property

    <XmlAttribute("FK_RelNec")> _
    Public Property FK_RelNec() As Integer
        Get
            ' NULL reads as 0, matching a stored FK_RelNec of 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RelNec)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_RelNec such as 4 is returned as 4.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelNec, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelNecHasValue() As Boolean
        Get
            ' Reports whether FK_RelNec holds a value. NumeroRelNecHasValue is checked separately.
            If Not GetColumnValue(Of Integer?)(Columns.FK_RelNec).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RelNec)
            If value = False Then
                ' Clears FK_RelNec only; NumeroRelNec keeps its value.
                SetColumnValue(Columns.FK_RelNec, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only reached for a NULL column. The FK_RelNec getter returns 0 before and after,
                ' and FK_RelNecHasValue turns True.
                SetColumnValue(Columns.FK_RelNec, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroRelNec")> _
    Public Property NumeroRelNec() As Integer
        Get
            ' NULL reads as 0; this column is independent of FK_RelNec, and either may be NULL
            ' without the other.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRelNec)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored NumeroRelNec is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRelNec, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroRelNecHasValue() As Boolean
        Get
            ' True for any stored number, including 0.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRelNec).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRelNec)
            If value = False Then
                ' Clears NumeroRelNec to NULL.
                SetColumnValue(Columns.NumeroRelNec, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRelNec, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Integer
        Get
            ' NULL reads as 0; FK_EncargoHasValue tells whether an encargo reference was recorded.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_Encargo is returned as given.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            ' Reads FK_Encargo as Integer? on every call.
            If Not GetColumnValue(Of Integer?)(Columns.FK_Encargo).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
            If value = False Then
                ' Clears FK_Encargo; the getter then returns 0.
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroCompromisso")> _
    Public Property NumeroCompromisso() As Integer
        Get
            ' NULL reads as commitment number 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored commitment number is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroCompromisso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroCompromissoHasValue() As Boolean
        Get
            ' Reports whether a commitment number was recorded, 0 included.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroCompromisso).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
            If value = False Then
                ' Clears NumeroCompromisso to NULL.
                SetColumnValue(Columns.NumeroCompromisso, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroCompromisso, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroRDF")> _
    Public Property NumeroRDF() As Integer
        Get
            ' NULL reads as 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRDF)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored NumeroRDF is returned as it is.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRDF, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroRDFHasValue() As Boolean
        Get
            ' The only way to see whether NumeroRDF is NULL, since the getter gives 0 for it.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRDF).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRDF)
            If value = False Then
                ' Clears NumeroRDF.
                SetColumnValue(Columns.NumeroRDF, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRDF, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataAutorizacaoPagamento")> _
    Public Property DataAutorizacaoPagamento() As DateTime
        Get
            ' NULL reads as 1 January 1900. Comparisons such as "authorised before a date" treat a
            ' missing authorisation as the earliest date.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagamento)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored authorisation date is returned with its time of day.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataAutorizacaoPagamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataAutorizacaoPagamentoHasValue() As Boolean
        Get
            ' Reports whether DataAutorizacaoPagamento holds a real date, separately from
            ' NumeroAutorizacaoPag.
            If Not GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagamento).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagamento)
            If value = False Then
                ' Clears the authorisation date; NumeroAutorizacaoPag is not touched.
                SetColumnValue(Columns.DataAutorizacaoPagamento, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only reached for a NULL column. The getter keeps showing 1 January 1900, but the
                ' date is now stored and this HasValue reports True.
                SetColumnValue(Columns.DataAutorizacaoPagamento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("NumeroAutorizacaoPag")> _
    Public Property NumeroAutorizacaoPag() As Integer
        Get
            ' NULL reads as 0, independently of whether DataAutorizacaoPagamento is set.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacaoPag)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored authorisation number is returned as given.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroAutorizacaoPag, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroAutorizacaoPagHasValue() As Boolean
        Get
            ' True for any stored number, 0 included.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroAutorizacaoPag).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacaoPag)
            If value = False Then
                ' Clears NumeroAutorizacaoPag to NULL.
                SetColumnValue(Columns.NumeroAutorizacaoPag, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroAutorizacaoPag, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroFolhaVencimentos")> _
    Public Property NumeroFolhaVencimentos() As Integer
        Get
            ' NULL reads as 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroFolhaVencimentos)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored NumeroFolhaVencimentos is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroFolhaVencimentos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroFolhaVencimentosHasValue() As Boolean
        Get
            ' Reads the raw Integer? for NumeroFolhaVencimentos on every call.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroFolhaVencimentos).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroFolhaVencimentos)
            If value = False Then
                ' Clears NumeroFolhaVencimentos.
                SetColumnValue(Columns.NumeroFolhaVencimentos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroFolhaVencimentos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RequisicaoMaterial")> _
    Public Property FK_RequisicaoMaterial() As Integer
        Get
            ' NULL reads as 0. A material requisition spans four columns (reference, number,
            ' amount, date), each nullable on its own.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoMaterial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_RequisicaoMaterial is returned as it is.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RequisicaoMaterialHasValue() As Boolean
        Get
            ' Reports only on FK_RequisicaoMaterial. The number, amount and date of the same
            ' requisition each have their own HasValue.
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoMaterial).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoMaterial)
            If value = False Then
                ' Clears the reference alone; the other three requisition columns keep their
                ' values.
                SetColumnValue(Columns.FK_RequisicaoMaterial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RequisicaoMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroRequisicaoMaterial")> _
    Public Property NumeroRequisicaoMaterial() As Integer
        Get
            ' NULL reads as 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicaoMaterial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored requisition number is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRequisicaoMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroRequisicaoMaterialHasValue() As Boolean
        Get
            ' True for any stored number, 0 included.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRequisicaoMaterial).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicaoMaterial)
            If value = False Then
                ' Clears NumeroRequisicaoMaterial to NULL.
                SetColumnValue(Columns.NumeroRequisicaoMaterial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRequisicaoMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorRequisicaoMaterial")> _
    Public Property ValorRequisicaoMaterial() As Double
        Get
            ' NULL reads as 0.0, the same as a requisition valued at zero.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorRequisicaoMaterial)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored amount such as 1500.4 is returned as held, subject to Double precision.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorRequisicaoMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorRequisicaoMaterialHasValue() As Boolean
        Get
            ' The way to tell an unvalued requisition from one valued at 0.0.
            If Not GetColumnValue(Of Double?)(Columns.ValorRequisicaoMaterial).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorRequisicaoMaterial)
            If value = False Then
                ' Clears ValorRequisicaoMaterial; the getter then returns 0.0.
                SetColumnValue(Columns.ValorRequisicaoMaterial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only reached for a NULL column. The getter returns 0.0 before and after, and
                ' ValorRequisicaoMaterialHasValue turns True.
                SetColumnValue(Columns.ValorRequisicaoMaterial, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataRequisicaoMaterial")> _
    Public Property DataRequisicaoMaterial() As DateTime
        Get
            ' NULL reads as 1 January 1900.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataRequisicaoMaterial)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored requisition date is returned with its time of day.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataRequisicaoMaterial, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataRequisicaoMaterialHasValue() As Boolean
        Get
            ' False while DataRequisicaoMaterial is NULL.
            If Not GetColumnValue(Of DateTime?)(Columns.DataRequisicaoMaterial).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataRequisicaoMaterial)
            If value = False Then
                ' Clears DataRequisicaoMaterial.
                SetColumnValue(Columns.DataRequisicaoMaterial, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Stores the same date the getter substitutes for NULL. The getter's output does
                ' not change; only the HasValue result does.
                SetColumnValue(Columns.DataRequisicaoMaterial, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("FK_RequisicaoPessoal")> _
    Public Property FK_RequisicaoPessoal() As Integer
        Get
            ' NULL reads as 0. A personnel requisition mirrors the four material-requisition
            ' columns, each nullable on its own.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoPessoal)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_RequisicaoPessoal is returned as given.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RequisicaoPessoalHasValue() As Boolean
        Get
            ' Reports on FK_RequisicaoPessoal alone, not on the rest of the personnel requisition.
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoPessoal).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoPessoal)
            If value = False Then
                ' Clears only the personnel requisition reference.
                SetColumnValue(Columns.FK_RequisicaoPessoal, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RequisicaoPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroRequisicaoPessoal")> _
    Public Property NumeroRequisicaoPessoal() As Integer
        Get
            ' NULL reads as 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicaoPessoal)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored requisition number is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroRequisicaoPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroRequisicaoPessoalHasValue() As Boolean
        Get
            ' True for any stored number, 0 included.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroRequisicaoPessoal).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroRequisicaoPessoal)
            If value = False Then
                ' Clears NumeroRequisicaoPessoal to NULL.
                SetColumnValue(Columns.NumeroRequisicaoPessoal, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroRequisicaoPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorRequisicaoPessoal")> _
    Public Property ValorRequisicaoPessoal() As Double
        Get
            ' NULL reads as 0.0.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorRequisicaoPessoal)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored amount is returned as held.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorRequisicaoPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorRequisicaoPessoalHasValue() As Boolean
        Get
            ' Tells an unvalued personnel requisition from one valued at 0.0.
            If Not GetColumnValue(Of Double?)(Columns.ValorRequisicaoPessoal).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorRequisicaoPessoal)
            If value = False Then
                ' Clears ValorRequisicaoPessoal.
                SetColumnValue(Columns.ValorRequisicaoPessoal, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorRequisicaoPessoal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataRequisicaoPessoal")> _
    Public Property DataRequisicaoPessoal() As DateTime
        Get
            ' NULL reads as 1 January 1900.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataRequisicaoPessoal)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored date is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataRequisicaoPessoal, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataRequisicaoPessoalHasValue() As Boolean
        Get
            ' False while DataRequisicaoPessoal is NULL, even though the getter shows 1 January
            ' 1900.
            If Not GetColumnValue(Of DateTime?)(Columns.DataRequisicaoPessoal).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataRequisicaoPessoal)
            If value = False Then
                ' Clears DataRequisicaoPessoal.
                SetColumnValue(Columns.DataRequisicaoPessoal, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' The getter shows 1 January 1900 both before and after this write;
                ' DataRequisicaoPessoalHasValue turns True.
                SetColumnValue(Columns.DataRequisicaoPessoal, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("FK_Guia")> _
    Public Property FK_Guia() As Integer
        Get
            ' NULL reads as 0; FK_GuiaHasValue tells a missing reference from a stored 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Guia)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_Guia is returned as it is.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Guia, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaHasValue() As Boolean
        Get
            ' Reads FK_Guia as Integer? each time and returns its HasValue.
            If Not GetColumnValue(Of Integer?)(Columns.FK_Guia).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Guia)
            If value = False Then
                ' Clears FK_Guia to NULL.
                SetColumnValue(Columns.FK_Guia, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only reached for a NULL column. FK_Guia returns 0 before and after, and
                ' FK_GuiaHasValue turns True.
                SetColumnValue(Columns.FK_Guia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ReceitaNaoCobrada")> _
    Public Property FK_ReceitaNaoCobrada() As Integer
        Get
            ' NULL reads as 0. The unpaid-revenue group adds two text columns (NIF, FF) and a
            ' classification to the usual reference, number and date.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_ReceitaNaoCobrada is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReceitaNaoCobradaHasValue() As Boolean
        Get
            ' Reports on the reference only; the number, date and three text columns of the same
            ' group are checked separately.
            If Not GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada)
            If value = False Then
                ' Clears FK_ReceitaNaoCobrada; the rest of the group is untouched.
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroReceitaNaoCobrada")> _
    Public Property NumeroReceitaNaoCobrada() As Integer
        Get
            ' A NULL NumeroReceitaNaoCobrada is returned as 0 through the Return Nothing branch,
            ' like the other Integer properties.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.NumeroReceitaNaoCobrada)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored number is returned as given.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroReceitaNaoCobradaHasValue() As Boolean
        Get
            ' True for any stored number, 0 included.
            If Not GetColumnValue(Of Integer?)(Columns.NumeroReceitaNaoCobrada).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.NumeroReceitaNaoCobrada)
            If value = False Then
                ' Clears NumeroReceitaNaoCobrada.
                SetColumnValue(Columns.NumeroReceitaNaoCobrada, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.NumeroReceitaNaoCobrada, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataReceitaNaoCobrada")> _
    Public Property DataReceitaNaoCobrada() As DateTime
        Get
            ' NULL reads as 1 January 1900.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataReceitaNaoCobrada)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                ' A stored date is returned with its time of day.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataReceitaNaoCobradaHasValue() As Boolean
        Get
            ' False while DataReceitaNaoCobrada is NULL.
            If Not GetColumnValue(Of DateTime?)(Columns.DataReceitaNaoCobrada).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataReceitaNaoCobrada)
            If value = False Then
                ' Clears DataReceitaNaoCobrada; the getter then shows 1 January 1900.
                SetColumnValue(Columns.DataReceitaNaoCobrada, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.DataReceitaNaoCobrada, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("NIFReceitaNaoCobrada")> _
    Public Property NIFReceitaNaoCobrada() As String
        Get
            ' Text of up to 50 characters, passed through unchanged; leading zeros are preserved.
            Return GetColumnValue(Of String)(Columns.NIFReceitaNaoCobrada)
        End Get
        Set(ByVal value As String)
            ' Stored as given, so leading zeros survive; there is no length check against the
            ' declared 50 characters.
            SetColumnValue(Columns.NIFReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlAttribute("FK_TipoMovimentoFolhaCofreASE")> _
    Public Property FK_TipoMovimentoFolhaCofreASE() As Integer
        Get
            ' NULL reads as 0. This is a separate column from FK_TipoMovimentoFolhaCofre, and the
            ' two are not kept in step here.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofreASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_TipoMovimentoFolhaCofreASE is returned unchanged.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_TipoMovimentoFolhaCofreASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_TipoMovimentoFolhaCofreASEHasValue() As Boolean
        Get
            ' Reports only on the ASE movement-type column; FK_TipoMovimentoFolhaCofreHasValue
            ' covers the other one.
            If Not GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofreASE).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_TipoMovimentoFolhaCofreASE)
            If value = False Then
                ' Clears FK_TipoMovimentoFolhaCofreASE; FK_TipoMovimentoFolhaCofre is not touched.
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofreASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_TipoMovimentoFolhaCofreASE, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FFReceitaNaoCobrada")> _
    Public Property FFReceitaNaoCobrada() As String
        Get
            ' At most 10 characters in the schema; the value is not trimmed or checked here.
            Return GetColumnValue(Of String)(Columns.FFReceitaNaoCobrada)
        End Get
        Set(ByVal value As String)
            ' Any string, of any length or Nothing, is handed to the record as it is.
            SetColumnValue(Columns.FFReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlAttribute("ClassificacaoReceitaNaoCobrada")> _
    Public Property ClassificacaoReceitaNaoCobrada() As String
        Get
            ' Returns the stored classification text as it is, with no substitute for a missing
            ' value.
            Return GetColumnValue(Of String)(Columns.ClassificacaoReceitaNaoCobrada)
        End Get
        Set(ByVal value As String)
            ' Stored as passed. The 100-character limit lives only in the schema declaration.
            SetColumnValue(Columns.ClassificacaoReceitaNaoCobrada, value)
        End Set
    End Property

    <XmlAttribute("FK_FolhaCofreMovimentoASE")> _
    Public Property FK_FolhaCofreMovimentoASE() As Integer
        Get
            ' NULL reads as 0; check FK_FolhaCofreMovimentoASEHasValue before using it as a
            ' reference.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreMovimentoASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' A stored FK_FolhaCofreMovimentoASE is returned as given.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofreMovimentoASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolhaCofreMovimentoASEHasValue() As Boolean
        Get
            ' Reads FK_FolhaCofreMovimentoASE as Integer? on every call and returns its HasValue.
            If Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreMovimentoASE).HasValue Then
                Return False
            Else
                Return True
            End If

        End Get

        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreMovimentoASE)
            If value = False Then
                ' Clears FK_FolhaCofreMovimentoASE to NULL.
                SetColumnValue(Columns.FK_FolhaCofreMovimentoASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Only reached for a NULL column. The getter returns 0 before and after, and the
                ' HasValue property turns True.
                SetColumnValue(Columns.FK_FolhaCofreMovimentoASE, 0)
            End If
        End Set
    End Property

#End Region

#Region " Typed Columns "
    ''' <summary>
    ''' Writes a new row from the given values. The key is not a parameter because the database
    ''' generates it. Every Integer, Double and DateTime argument is stored as a real value, so a
    ''' row inserted here has no NULL in those columns: passing 0 stores 0, not NULL. To leave such
    ''' a column NULL, build the record yourself and set its ...HasValue property to False.
    ''' CreatedOn and ModifiedOn are written from the arguments like any other column.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_FolhaCofre As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_TipoMovimentoFolhaCofre As Integer, ByVal varData As DateTime, ByVal varDescricao As String, ByVal varNumeroDocumento As Integer, ByVal varColunaCaixa As String, ByVal varEscolaDebito As Double, ByVal varEscolaCredito As Double, ByVal varCaixaDebito As Double, ByVal varCaixaCredito As Double, ByVal varFK_FolhaCofreInicial As Integer, ByVal varEnderecoIP As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDataLevantamento As DateTime, ByVal varNumeroMovimentoBancario As String, ByVal varFK_RelNec As Integer, ByVal varNumeroRelNec As Integer, ByVal varFK_Encargo As Integer, ByVal varNumeroCompromisso As Integer, ByVal varNumeroRDF As Integer, ByVal varDataAutorizacaoPagamento As DateTime, ByVal varNumeroAutorizacaoPag As Integer, ByVal varNumeroFolhaVencimentos As Integer, ByVal varFK_RequisicaoMaterial As Integer, ByVal varNumeroRequisicaoMaterial As Integer, ByVal varValorRequisicaoMaterial As Double, ByVal varDataRequisicaoMaterial As DateTime, ByVal varFK_RequisicaoPessoal As Integer, ByVal varNumeroRequisicaoPessoal As Integer, ByVal varValorRequisicaoPessoal As Double, ByVal varDataRequisicaoPessoal As DateTime, ByVal varFK_Guia As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varNumeroReceitaNaoCobrada As Integer, ByVal varDataReceitaNaoCobrada As DateTime, ByVal varNIFReceitaNaoCobrada As String, ByVal varFK_TipoMovimentoFolhaCofreASE As Integer, ByVal varFFReceitaNaoCobrada As String, ByVal varClassificacaoReceitaNaoCobrada As String, ByVal varFK_FolhaCofreMovimentoASE As Integer)
        ' The parameterless constructor applies defaults and marks the record new, so Save
        ' inserts.
        Dim item As New M_FolhaCofreApagada()

        ' Each argument goes through the same property setter a caller would use, so Insert stores
        ' exactly what a hand-built record would.
        item.FK_FolhaCofre = varFK_FolhaCofre

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.FK_TipoMovimentoFolhaCofre = varFK_TipoMovimentoFolhaCofre

        ' Passing the 1 January 1900 that the Data getter returns for NULL stores that date as a
        ' real value. A row copied this way from one with a NULL Data ends up with DataHasValue
        ' True.
        item.Data = varData

        ' Text arguments are the exception to the no-NULL rule. Passing Nothing for varDescricao
        ' sends Nothing to SetColumnValue, the same call the HasValue setters use to clear a
        ' column.
        item.Descricao = varDescricao

        item.NumeroDocumento = varNumeroDocumento

        item.ColunaCaixa = varColunaCaixa

        ' The amounts are written as given, with no check linking debit to credit. EscolaDebito
        ' 100 and EscolaCredito 100 in the same row are accepted together.
        item.EscolaDebito = varEscolaDebito

        item.EscolaCredito = varEscolaCredito

        item.CaixaDebito = varCaixaDebito

        item.CaixaCredito = varCaixaCredito

        item.FK_FolhaCofreInicial = varFK_FolhaCofreInicial

        item.EnderecoIP = varEnderecoIP

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DataLevantamento = varDataLevantamento

        ' NumeroMovimentoBancario is a String argument, so it can be passed as Nothing, unlike the
        ' Int32 Numero... arguments around it.
        item.NumeroMovimentoBancario = varNumeroMovimentoBancario

        item.FK_RelNec = varFK_RelNec

        item.NumeroRelNec = varNumeroRelNec

        item.FK_Encargo = varFK_Encargo

        item.NumeroCompromisso = varNumeroCompromisso

        item.NumeroRDF = varNumeroRDF

        item.DataAutorizacaoPagamento = varDataAutorizacaoPagamento

        item.NumeroAutorizacaoPag = varNumeroAutorizacaoPag

        item.NumeroFolhaVencimentos = varNumeroFolhaVencimentos

        item.FK_RequisicaoMaterial = varFK_RequisicaoMaterial

        item.NumeroRequisicaoMaterial = varNumeroRequisicaoMaterial

        ' A ValorRequisicaoMaterial of 0.0 is stored as 0.0. The saved row keeps no trace of
        ' whether the amount was actually unknown.
        item.ValorRequisicaoMaterial = varValorRequisicaoMaterial

        item.DataRequisicaoMaterial = varDataRequisicaoMaterial

        item.FK_RequisicaoPessoal = varFK_RequisicaoPessoal

        item.NumeroRequisicaoPessoal = varNumeroRequisicaoPessoal

        item.ValorRequisicaoPessoal = varValorRequisicaoPessoal

        item.DataRequisicaoPessoal = varDataRequisicaoPessoal

        item.FK_Guia = varFK_Guia

        item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada

        item.NumeroReceitaNaoCobrada = varNumeroReceitaNaoCobrada

        item.DataReceitaNaoCobrada = varDataReceitaNaoCobrada

        item.NIFReceitaNaoCobrada = varNIFReceitaNaoCobrada

        item.FK_TipoMovimentoFolhaCofreASE = varFK_TipoMovimentoFolhaCofreASE

        item.FFReceitaNaoCobrada = varFFReceitaNaoCobrada

        item.ClassificacaoReceitaNaoCobrada = varClassificacaoReceitaNaoCobrada

        ' The last of 45 assignments. Every non-key column has been written, so none of the values
        ' SetDefaults placed on the record reaches the saved row.
        item.FK_FolhaCofreMovimentoASE = varFK_FolhaCofreMovimentoASE

        ' Save receives the acting user's name. Inside a web request it is the request's user;
        ' outside one, for example in a background thread, it is the name of the thread's current
        ' principal.
        If Web.HttpContext.Current IsNot Nothing Then
            ' The record is still flagged new by the constructor, so this Save inserts. The name
            ' passed is the web request user's Identity.Name.
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            ' Outside a web request HttpContext.Current is Nothing, so the name comes from
            ' Thread.CurrentPrincipal instead. Otherwise both branches make the same Save call.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row whose key is varPK_FolhaCofreApagada. The existing row is
    ''' not read first, so columns the caller does not mean to change, including CreatedOn and
    ''' CreatedBy, must still be passed with their current values or they are replaced. As with
    ''' Insert, no Integer, Double or DateTime column can be set to NULL through this method.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_FolhaCofreApagada As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_TipoMovimentoFolhaCofre As Integer, ByVal varData As DateTime, ByVal varDescricao As String, ByVal varNumeroDocumento As Integer, ByVal varColunaCaixa As String, ByVal varEscolaDebito As Double, ByVal varEscolaCredito As Double, ByVal varCaixaDebito As Double, ByVal varCaixaCredito As Double, ByVal varFK_FolhaCofreInicial As Integer, ByVal varEnderecoIP As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDataLevantamento As DateTime, ByVal varNumeroMovimentoBancario As String, ByVal varFK_RelNec As Integer, ByVal varNumeroRelNec As Integer, ByVal varFK_Encargo As Integer, ByVal varNumeroCompromisso As Integer, ByVal varNumeroRDF As Integer, ByVal varDataAutorizacaoPagamento As DateTime, ByVal varNumeroAutorizacaoPag As Integer, ByVal varNumeroFolhaVencimentos As Integer, ByVal varFK_RequisicaoMaterial As Integer, ByVal varNumeroRequisicaoMaterial As Integer, ByVal varValorRequisicaoMaterial As Double, ByVal varDataRequisicaoMaterial As DateTime, ByVal varFK_RequisicaoPessoal As Integer, ByVal varNumeroRequisicaoPessoal As Integer, ByVal varValorRequisicaoPessoal As Double, ByVal varDataRequisicaoPessoal As DateTime, ByVal varFK_Guia As Integer, ByVal varFK_ReceitaNaoCobrada As Integer, ByVal varNumeroReceitaNaoCobrada As Integer, ByVal varDataReceitaNaoCobrada As DateTime, ByVal varNIFReceitaNaoCobrada As String, ByVal varFK_TipoMovimentoFolhaCofreASE As Integer, ByVal varFFReceitaNaoCobrada As String, ByVal varClassificacaoReceitaNaoCobrada As String, ByVal varFK_FolhaCofreMovimentoASE As Integer)
        ' Starts from a fresh record, which the constructor marks as new; IsNew is reset just
        ' before saving.
        Dim item As New M_FolhaCofreApagada()

        ' The key selects which row the update touches.
        item.PK_FolhaCofreApagada = varPK_FolhaCofreApagada

        ' From here on the assignments mirror Insert one for one. Only the key assignment above
        ' and the IsNew reset below differ between the two methods.
        item.FK_FolhaCofre = varFK_FolhaCofre

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.FK_TipoMovimentoFolhaCofre = varFK_TipoMovimentoFolhaCofre

        item.Data = varData

        item.Descricao = varDescricao

        item.NumeroDocumento = varNumeroDocumento

        item.ColunaCaixa = varColunaCaixa

        item.EscolaDebito = varEscolaDebito

        item.EscolaCredito = varEscolaCredito

        item.CaixaDebito = varCaixaDebito

        item.CaixaCredito = varCaixaCredito

        item.FK_FolhaCofreInicial = varFK_FolhaCofreInicial

        item.EnderecoIP = varEnderecoIP

        ' CreatedOn is written unconditionally like every other column. An Update carrying 1
        ' January 1900 for it replaces the stored creation time with that date.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        ' ModifiedOn takes varModifiedOn exactly as passed; the method stamps no time of its own.
        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DataLevantamento = varDataLevantamento

        item.NumeroMovimentoBancario = varNumeroMovimentoBancario

        item.FK_RelNec = varFK_RelNec

        item.NumeroRelNec = varNumeroRelNec

        item.FK_Encargo = varFK_Encargo

        item.NumeroCompromisso = varNumeroCompromisso

        item.NumeroRDF = varNumeroRDF

        item.DataAutorizacaoPagamento = varDataAutorizacaoPagamento

        item.NumeroAutorizacaoPag = varNumeroAutorizacaoPag

        item.NumeroFolhaVencimentos = varNumeroFolhaVencimentos

        item.FK_RequisicaoMaterial = varFK_RequisicaoMaterial

        item.NumeroRequisicaoMaterial = varNumeroRequisicaoMaterial

        item.ValorRequisicaoMaterial = varValorRequisicaoMaterial

        item.DataRequisicaoMaterial = varDataRequisicaoMaterial

        item.FK_RequisicaoPessoal = varFK_RequisicaoPessoal

        item.NumeroRequisicaoPessoal = varNumeroRequisicaoPessoal

        item.ValorRequisicaoPessoal = varValorRequisicaoPessoal

        item.DataRequisicaoPessoal = varDataRequisicaoPessoal

        item.FK_Guia = varFK_Guia

        item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada

        item.NumeroReceitaNaoCobrada = varNumeroReceitaNaoCobrada

        item.DataReceitaNaoCobrada = varDataReceitaNaoCobrada

        item.NIFReceitaNaoCobrada = varNIFReceitaNaoCobrada

        item.FK_TipoMovimentoFolhaCofreASE = varFK_TipoMovimentoFolhaCofreASE

        item.FFReceitaNaoCobrada = varFFReceitaNaoCobrada

        item.ClassificacaoReceitaNaoCobrada = varClassificacaoReceitaNaoCobrada

        ' The last of the 46 arguments: the key plus the same 45 columns Insert takes, in the same
        ' order.
        item.FK_FolhaCofreMovimentoASE = varFK_FolhaCofreMovimentoASE

        ' Without this, Save would treat the record as new and try to insert it instead of
        ' updating the row identified by PK_FolhaCofreApagada.
        item.IsNew = False
        ' The user name is chosen as in Insert: the request user inside a web request, the thread
        ' principal otherwise.
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Position 0 is the first column added in GetTableSchema. Every ...Column property below
    ''' depends on that same order.
    ''' </summary>
    Public Shared ReadOnly Property PK_FolhaCofreApagadaColumn() As TableSchema.TableColumn
        Get
            ' Reading Schema builds it when needed, so these accessors work without an instance.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
        Get
            ' Index 1 matches the second Add in GetTableSchema, FK_FolhaCofre.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            ' Index 2, FK_Escola. These indexes are literal numbers, not lookups by name, so they
            ' stay correct only while the Add order in GetTableSchema is unchanged.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            ' Index 3, AnoEconomico.
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_TipoMovimentoFolhaCofreColumn() As TableSchema.TableColumn
        Get
            ' Index 4, FK_TipoMovimentoFolhaCofre; its ASE counterpart is at index 42.
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Position 5 is Data, the sixth column added.
    ''' </summary>
    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            ' Index 6, Descricao, the first text column.
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroDocumentoColumn() As TableSchema.TableColumn
        Get
            ' Index 7, NumeroDocumento.
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ColunaCaixaColumn() As TableSchema.TableColumn
        Get
            ' Index 8, ColunaCaixa, just before the four amounts.
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Positions 9 to 12 are the four Double amount columns, in the order EscolaDebito,
    ''' EscolaCredito, CaixaDebito, CaixaCredito.
    ''' </summary>
    Public Shared ReadOnly Property EscolaDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property EscolaCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property CaixaDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CaixaCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolhaCofreInicialColumn() As TableSchema.TableColumn
        Get
            ' Index 13, FK_FolhaCofreInicial, right after CaixaCredito.
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
        Get
            ' Index 14, EnderecoIP, just before the audit group.
            Return Schema.Columns(14)
        End Get
    End Property

    ''' <summary>
    ''' Positions 15 to 18 are the audit columns CreatedOn, CreatedBy, ModifiedOn, ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property DataLevantamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 19, DataLevantamento, the first column after ModifiedBy.
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroMovimentoBancarioColumn() As TableSchema.TableColumn
        Get
            ' Index 20, NumeroMovimentoBancario, the only text column among the Numero... columns.
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelNecColumn() As TableSchema.TableColumn
        Get
            ' Index 21, FK_RelNec; NumeroRelNec follows at 22.
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRelNecColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            ' Index 23, FK_Encargo, first of three Int32 columns at 23 to 25.
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRDFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    Public Shared ReadOnly Property DataAutorizacaoPagamentoColumn() As TableSchema.TableColumn
        Get
            ' Index 26, DataAutorizacaoPagamento; NumeroAutorizacaoPag is at 27.
            Return Schema.Columns(26)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroAutorizacaoPagColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(27)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroFolhaVencimentosColumn() As TableSchema.TableColumn
        Get
            ' Index 28, NumeroFolhaVencimentos.
            Return Schema.Columns(28)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisicaoMaterialColumn() As TableSchema.TableColumn
        Get
            ' Index 29, the start of the material requisition run at 29 to 32.
            Return Schema.Columns(29)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRequisicaoMaterialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(30)
        End Get
    End Property

    Public Shared ReadOnly Property ValorRequisicaoMaterialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(31)
        End Get
    End Property

    Public Shared ReadOnly Property DataRequisicaoMaterialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(32)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisicaoPessoalColumn() As TableSchema.TableColumn
        Get
            ' Index 33, the start of the personnel requisition run at 33 to 36.
            Return Schema.Columns(33)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRequisicaoPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(34)
        End Get
    End Property

    Public Shared ReadOnly Property ValorRequisicaoPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(35)
        End Get
    End Property

    Public Shared ReadOnly Property DataRequisicaoPessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(36)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaColumn() As TableSchema.TableColumn
        Get
            ' Index 37, FK_Guia.
            Return Schema.Columns(37)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            ' Index 38, the first unpaid-revenue column.
            Return Schema.Columns(38)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(39)
        End Get
    End Property

    Public Shared ReadOnly Property DataReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(40)
        End Get
    End Property

    Public Shared ReadOnly Property NIFReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            ' Index 41, NIFReceitaNaoCobrada.
            Return Schema.Columns(41)
        End Get
    End Property

    Public Shared ReadOnly Property FK_TipoMovimentoFolhaCofreASEColumn() As TableSchema.TableColumn
        Get
            ' Index 42, FK_TipoMovimentoFolhaCofreASE, which sits inside the unpaid-revenue
            ' columns.
            Return Schema.Columns(42)
        End Get
    End Property

    Public Shared ReadOnly Property FFReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            ' Index 43, FFReceitaNaoCobrada, the 10-character text column.
            Return Schema.Columns(43)
        End Get
    End Property

    Public Shared ReadOnly Property ClassificacaoReceitaNaoCobradaColumn() As TableSchema.TableColumn
        Get
            ' Index 44, ClassificacaoReceitaNaoCobrada.
            Return Schema.Columns(44)
        End Get
    End Property

    ''' <summary>
    ''' Position 45 is the last column added, so the table has 46 columns in total.
    ''' </summary>
    Public Shared ReadOnly Property FK_FolhaCofreMovimentoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(45)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names as string constants, used as the keys for GetColumnValue and SetColumnValue and
    ''' for LoadByParam. Each must equal the ColumnName given in GetTableSchema exactly, or reads
    ''' and writes miss the column.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. x only satisfies
        ''' that rule and holds no data.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' The field name, its text and the ColumnName in GetTableSchema are identical for every
        ''' entry. The key constant is the one the PK_FolhaCofreApagada property and Update rely on.
        ''' </summary>
        Public Shared PK_FolhaCofreApagada As String = "PK_FolhaCofreApagada"
        Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FK_TipoMovimentoFolhaCofre As String = "FK_TipoMovimentoFolhaCofre"
        ''' <summary>
        ''' The constant text is just "Data", matching the sixth ColumnName declared in
        ''' GetTableSchema.
        ''' </summary>
        Public Shared Data As String = "Data"
        Public Shared Descricao As String = "Descricao"
        Public Shared NumeroDocumento As String = "NumeroDocumento"
        Public Shared ColunaCaixa As String = "ColunaCaixa"
        Public Shared EscolaDebito As String = "EscolaDebito"
        Public Shared EscolaCredito As String = "EscolaCredito"
        Public Shared CaixaDebito As String = "CaixaDebito"
        Public Shared CaixaCredito As String = "CaixaCredito"
        Public Shared FK_FolhaCofreInicial As String = "FK_FolhaCofreInicial"
        Public Shared EnderecoIP As String = "EnderecoIP"
        ''' <summary>
        ''' CreatedOn through ModifiedBy are looked up by these four constants, like every other
        ''' column; nothing treats them specially.
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DataLevantamento As String = "DataLevantamento"
        Public Shared NumeroMovimentoBancario As String = "NumeroMovimentoBancario"
        Public Shared FK_RelNec As String = "FK_RelNec"
        Public Shared NumeroRelNec As String = "NumeroRelNec"
        Public Shared FK_Encargo As String = "FK_Encargo"
        Public Shared NumeroCompromisso As String = "NumeroCompromisso"
        Public Shared NumeroRDF As String = "NumeroRDF"
        Public Shared DataAutorizacaoPagamento As String = "DataAutorizacaoPagamento"
        Public Shared NumeroAutorizacaoPag As String = "NumeroAutorizacaoPag"
        Public Shared NumeroFolhaVencimentos As String = "NumeroFolhaVencimentos"
        Public Shared FK_RequisicaoMaterial As String = "FK_RequisicaoMaterial"
        Public Shared NumeroRequisicaoMaterial As String = "NumeroRequisicaoMaterial"
        Public Shared ValorRequisicaoMaterial As String = "ValorRequisicaoMaterial"
        Public Shared DataRequisicaoMaterial As String = "DataRequisicaoMaterial"
        Public Shared FK_RequisicaoPessoal As String = "FK_RequisicaoPessoal"
        Public Shared NumeroRequisicaoPessoal As String = "NumeroRequisicaoPessoal"
        Public Shared ValorRequisicaoPessoal As String = "ValorRequisicaoPessoal"
        Public Shared DataRequisicaoPessoal As String = "DataRequisicaoPessoal"
        Public Shared FK_Guia As String = "FK_Guia"
        Public Shared FK_ReceitaNaoCobrada As String = "FK_ReceitaNaoCobrada"
        Public Shared NumeroReceitaNaoCobrada As String = "NumeroReceitaNaoCobrada"
        Public Shared DataReceitaNaoCobrada As String = "DataReceitaNaoCobrada"
        Public Shared NIFReceitaNaoCobrada As String = "NIFReceitaNaoCobrada"
        Public Shared FK_TipoMovimentoFolhaCofreASE As String = "FK_TipoMovimentoFolhaCofreASE"
        Public Shared FFReceitaNaoCobrada As String = "FFReceitaNaoCobrada"
        Public Shared ClassificacaoReceitaNaoCobrada As String = "ClassificacaoReceitaNaoCobrada"
        ''' <summary>
        ''' The last constant, matching the column at schema position 45.
        ''' </summary>
        Public Shared FK_FolhaCofreMovimentoASE As String = "FK_FolhaCofreMovimentoASE"
    End Structure
#End Region

End Class
End Namespace
