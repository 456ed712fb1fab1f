' Maps one table, registered under the SubSonicProviderContabilidade provider in schema dbo, onto
' a SubSonic ActiveRecord entity with twenty-seven columns. The shared Schema property builds the
' column metadata lazily through GetTableSchema. Every constructor, typed column accessor and
' CreateQuery reaches that schema before any data is touched. Instance properties read and write
' values by column name through the Columns string constants. They turn database NULLs into zero
' or 1 January 1900 and give each nullable number or date a companion HasValue flag. The shared
' Insert and Update helpers fill a fresh instance from their arguments and save it under the
' current web or thread user name.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

''' <summary>
'''  Classe de Acesso a Dados TEMPORARIA para criar tabela Temp LancamentoPOC
''' </summary>
<Serializable()>
Public Class M_LancamentoPOCDadosExtraDummy
    Inherits ActiveRecord(Of M_LancamentoPOCDadosExtraDummy)

#Region "Construtores"
    ''' <summary>
    ''' Builds an unsaved record in three ordered steps. SetSQLProps makes sure the shared schema
    ''' exists, because SetDefaults reads its columns to apply defaults. MarkNew then flags the
    ''' instance as new, so a later Save goes down the insert path.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. When
    ''' useDatabaseDefaults is True it calls ForceDefaults instead. When it is False this
    ''' constructor applies no defaults of its own, so unassigned columns start from whatever the
    ''' base class holds. In both cases the record is marked new.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper that gives the loading constructors and the parameterless one a single call for
    ''' defaults. It must run after SetSQLProps, since defaults come from the schema's column list.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row whose primary key equals keyID. Defaults are applied first so that
    ''' LoadByKey overwrites them with the stored values. The instance is not marked new here,
    ''' unlike the two constructors above.
    ''' </summary>
    Public Sub New(keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any single column. Pass one of the Columns constants, for example
    ''' Columns.NumeroLancamentoPOC, so the name matches the schema built in GetTableSchema exactly.
    ''' The same order as the key constructor applies: schema, then defaults, then load.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

#Region "Schema"
    ''' <summary>
    ''' Only triggers schema creation. Because it is Shared, the work is per type, not per instance,
    ''' and GetTableSchema's own guard decides whether anything is built.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Entry point for metadata. When BaseSchema has not been assigned yet it forces the build, so
    ''' the typed column accessors and CreateQuery work even if no instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' After the build above, BaseSchema holds the table with all twenty-seven columns in
            ' the order they were added.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table column by column, stores the result in BaseSchema and registers it with
    ''' the provider so queries can resolve this table by name. The IsSchemaInitialized guard stops
    ''' repeated calls from rebuilding or registering it again. The order of the Columns.Add calls
    ''' fixes each column's index, and the typed column accessors read by index. Inserting or
    ''' reordering a column here therefore shifts every later index.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim tblSchema As New TableSchema.Table("M_LancamentoPOCDadosExtraDummy", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            ' The schema name is kept apart from the table name, so the table is addressed under
            ' dbo.
            tblSchema.SchemaName = "dbo"
            'columns
            Dim colvarPK_LancamentoPOCDadosExtra As New TableSchema.TableColumn(tblSchema)
            colvarPK_LancamentoPOCDadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
            colvarPK_LancamentoPOCDadosExtra.DataType = DbType.Int32
            colvarPK_LancamentoPOCDadosExtra.MaxLength = 0
            ' Because the database generates this value, the Insert helper never assigns
            ' PK_LancamentoPOCDadosExtra. Update, by contrast, must receive it to pick the row.
            colvarPK_LancamentoPOCDadosExtra.AutoIncrement = True
            colvarPK_LancamentoPOCDadosExtra.IsNullable = False
            colvarPK_LancamentoPOCDadosExtra.IsPrimaryKey = True
            colvarPK_LancamentoPOCDadosExtra.IsForeignKey = False
            colvarPK_LancamentoPOCDadosExtra.IsReadOnly = False
            tblSchema.Columns.Add(colvarPK_LancamentoPOCDadosExtra)

            ' Index 1. From here on every column is nullable. The numeric and date columns get a
            ' property with a fallback value plus a HasValue flag, and the string columns simply
            ' return what is stored.
            Dim colvarAno As New TableSchema.TableColumn(tblSchema)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            tblSchema.Columns.Add(colvarAno)

            ' Index 2. IsForeignKey is False despite the FK prefix, so the schema records no
            ' relation, and nothing in this class loads a related row.
            Dim colvarFK_Escola As New TableSchema.TableColumn(tblSchema)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            tblSchema.Columns.Add(colvarFK_Escola)

            ' Index 3, an Int32 like indices 1, 2, 4, 6, 8 and 10. MaxLength is 0 for every
            ' non-string column.
            Dim colvarNumeroLancamentoPOC As New TableSchema.TableColumn(tblSchema)
            colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
            colvarNumeroLancamentoPOC.DataType = DbType.Int32
            colvarNumeroLancamentoPOC.MaxLength = 0
            colvarNumeroLancamentoPOC.AutoIncrement = False
            colvarNumeroLancamentoPOC.IsNullable = True
            colvarNumeroLancamentoPOC.IsPrimaryKey = False
            colvarNumeroLancamentoPOC.IsForeignKey = False
            colvarNumeroLancamentoPOC.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumeroLancamentoPOC)

            Dim colvarNumeroCabimento As New TableSchema.TableColumn(tblSchema)
            colvarNumeroCabimento.ColumnName = "NumeroCabimento"
            colvarNumeroCabimento.DataType = DbType.Int32
            colvarNumeroCabimento.MaxLength = 0
            colvarNumeroCabimento.AutoIncrement = False
            colvarNumeroCabimento.IsNullable = True
            colvarNumeroCabimento.IsPrimaryKey = False
            colvarNumeroCabimento.IsForeignKey = False
            colvarNumeroCabimento.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumeroCabimento)

            ' Index 5, the first DateTime column. The DataCabimento property reads a NULL value
            ' here as 1 January 1900.
            Dim colvarDataCabimento As New TableSchema.TableColumn(tblSchema)
            colvarDataCabimento.ColumnName = "DataCabimento"
            colvarDataCabimento.DataType = DbType.DateTime
            colvarDataCabimento.MaxLength = 0
            colvarDataCabimento.AutoIncrement = False
            colvarDataCabimento.IsNullable = True
            colvarDataCabimento.IsPrimaryKey = False
            colvarDataCabimento.IsForeignKey = False
            colvarDataCabimento.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataCabimento)

            ' Index 6. From index 4 to index 9, numbers and dates alternate.
            Dim colvarNumeroAutorizacao As New TableSchema.TableColumn(tblSchema)
            colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
            colvarNumeroAutorizacao.DataType = DbType.Int32
            colvarNumeroAutorizacao.MaxLength = 0
            colvarNumeroAutorizacao.AutoIncrement = False
            colvarNumeroAutorizacao.IsNullable = True
            colvarNumeroAutorizacao.IsPrimaryKey = False
            colvarNumeroAutorizacao.IsForeignKey = False
            colvarNumeroAutorizacao.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumeroAutorizacao)

            Dim colvarDataAutorizacao As New TableSchema.TableColumn(tblSchema)
            colvarDataAutorizacao.ColumnName = "DataAutorizacao"
            colvarDataAutorizacao.DataType = DbType.DateTime
            colvarDataAutorizacao.MaxLength = 0
            colvarDataAutorizacao.AutoIncrement = False
            colvarDataAutorizacao.IsNullable = True
            colvarDataAutorizacao.IsPrimaryKey = False
            colvarDataAutorizacao.IsForeignKey = False
            colvarDataAutorizacao.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataAutorizacao)

            Dim colvarNumeroCompromisso As New TableSchema.TableColumn(tblSchema)
            colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
            colvarNumeroCompromisso.DataType = DbType.Int32
            colvarNumeroCompromisso.MaxLength = 0
            colvarNumeroCompromisso.AutoIncrement = False
            colvarNumeroCompromisso.IsNullable = True
            colvarNumeroCompromisso.IsPrimaryKey = False
            colvarNumeroCompromisso.IsForeignKey = False
            colvarNumeroCompromisso.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumeroCompromisso)

            Dim colvarDataCompromisso As New TableSchema.TableColumn(tblSchema)
            colvarDataCompromisso.ColumnName = "DataCompromisso"
            colvarDataCompromisso.DataType = DbType.DateTime
            colvarDataCompromisso.MaxLength = 0
            colvarDataCompromisso.AutoIncrement = False
            colvarDataCompromisso.IsNullable = True
            colvarDataCompromisso.IsPrimaryKey = False
            colvarDataCompromisso.IsForeignKey = False
            colvarDataCompromisso.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataCompromisso)

            ' Index 10, the last of the integer columns; the string columns start at the next
            ' index.
            Dim colvarNumAlteracaoOrcamental As New TableSchema.TableColumn(tblSchema)
            colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
            colvarNumAlteracaoOrcamental.DataType = DbType.Int32
            colvarNumAlteracaoOrcamental.MaxLength = 0
            colvarNumAlteracaoOrcamental.AutoIncrement = False
            colvarNumAlteracaoOrcamental.IsNullable = True
            colvarNumAlteracaoOrcamental.IsPrimaryKey = False
            colvarNumAlteracaoOrcamental.IsForeignKey = False
            colvarNumAlteracaoOrcamental.IsReadOnly = False
            tblSchema.Columns.Add(colvarNumAlteracaoOrcamental)

            ' Index 11 starts the AnsiString columns limited to 50 characters. AnsiString makes
            ' these non-Unicode string parameters.
            Dim colvarNExp As New TableSchema.TableColumn(tblSchema)
            colvarNExp.ColumnName = "NExp"
            colvarNExp.DataType = DbType.AnsiString
            colvarNExp.MaxLength = 50
            colvarNExp.AutoIncrement = False
            colvarNExp.IsNullable = True
            colvarNExp.IsPrimaryKey = False
            colvarNExp.IsForeignKey = False
            colvarNExp.IsReadOnly = False
            tblSchema.Columns.Add(colvarNExp)

            Dim colvarNCab As New TableSchema.TableColumn(tblSchema)
            colvarNCab.ColumnName = "NCab"
            colvarNCab.DataType = DbType.AnsiString
            colvarNCab.MaxLength = 50
            colvarNCab.AutoIncrement = False
            colvarNCab.IsNullable = True
            colvarNCab.IsPrimaryKey = False
            colvarNCab.IsForeignKey = False
            colvarNCab.IsReadOnly = False
            tblSchema.Columns.Add(colvarNCab)

            Dim colvarNComp As New TableSchema.TableColumn(tblSchema)
            colvarNComp.ColumnName = "NComp"
            colvarNComp.DataType = DbType.AnsiString
            colvarNComp.MaxLength = 50
            colvarNComp.AutoIncrement = False
            colvarNComp.IsNullable = True
            colvarNComp.IsPrimaryKey = False
            colvarNComp.IsForeignKey = False
            colvarNComp.IsReadOnly = False
            tblSchema.Columns.Add(colvarNComp)

            Dim colvarNProc As New TableSchema.TableColumn(tblSchema)
            colvarNProc.ColumnName = "NProc"
            colvarNProc.DataType = DbType.AnsiString
            colvarNProc.MaxLength = 50
            colvarNProc.AutoIncrement = False
            colvarNProc.IsNullable = True
            colvarNProc.IsPrimaryKey = False
            colvarNProc.IsForeignKey = False
            colvarNProc.IsReadOnly = False
            tblSchema.Columns.Add(colvarNProc)

            ' Index 15, a Double. MntDoc and ValorRDF are the only floating point columns, and
            ' both default to 0.0 when NULL.
            Dim colvarMntDoc As New TableSchema.TableColumn(tblSchema)
            colvarMntDoc.ColumnName = "MntDoc"
            colvarMntDoc.DataType = DbType.Double
            colvarMntDoc.MaxLength = 0
            colvarMntDoc.AutoIncrement = False
            colvarMntDoc.IsNullable = True
            colvarMntDoc.IsPrimaryKey = False
            colvarMntDoc.IsForeignKey = False
            colvarMntDoc.IsReadOnly = False
            tblSchema.Columns.Add(colvarMntDoc)

            Dim colvarNFat As New TableSchema.TableColumn(tblSchema)
            colvarNFat.ColumnName = "NFat"
            colvarNFat.DataType = DbType.AnsiString
            colvarNFat.MaxLength = 50
            colvarNFat.AutoIncrement = False
            colvarNFat.IsNullable = True
            colvarNFat.IsPrimaryKey = False
            colvarNFat.IsForeignKey = False
            colvarNFat.IsReadOnly = False
            tblSchema.Columns.Add(colvarNFat)

            ' Index 17. DataFatura is declared as a 50-character AnsiString, not as a DateTime
            ' like the other date columns. Its property is therefore a String, and the 1900
            ' fallback does not apply to it.
            Dim colvarDataFatura As New TableSchema.TableColumn(tblSchema)
            colvarDataFatura.ColumnName = "DataFatura"
            colvarDataFatura.DataType = DbType.AnsiString
            colvarDataFatura.MaxLength = 50
            colvarDataFatura.AutoIncrement = False
            colvarDataFatura.IsNullable = True
            colvarDataFatura.IsPrimaryKey = False
            colvarDataFatura.IsForeignKey = False
            colvarDataFatura.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataFatura)

            ' Indices 18 and 19 are further 50-character AnsiString columns.
            Dim colvarNIFFornecedor As New TableSchema.TableColumn(tblSchema)
            colvarNIFFornecedor.ColumnName = "NIFFornecedor"
            colvarNIFFornecedor.DataType = DbType.AnsiString
            colvarNIFFornecedor.MaxLength = 50
            colvarNIFFornecedor.AutoIncrement = False
            colvarNIFFornecedor.IsNullable = True
            colvarNIFFornecedor.IsPrimaryKey = False
            colvarNIFFornecedor.IsForeignKey = False
            colvarNIFFornecedor.IsReadOnly = False
            tblSchema.Columns.Add(colvarNIFFornecedor)

            Dim colvarNacionalidadeFornecedor As New TableSchema.TableColumn(tblSchema)
            colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
            colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
            colvarNacionalidadeFornecedor.MaxLength = 50
            colvarNacionalidadeFornecedor.AutoIncrement = False
            colvarNacionalidadeFornecedor.IsNullable = True
            colvarNacionalidadeFornecedor.IsPrimaryKey = False
            colvarNacionalidadeFornecedor.IsForeignKey = False
            colvarNacionalidadeFornecedor.IsReadOnly = False
            tblSchema.Columns.Add(colvarNacionalidadeFornecedor)

            ' Index 20, the second Double column.
            Dim colvarValorRDF As New TableSchema.TableColumn(tblSchema)
            colvarValorRDF.ColumnName = "ValorRDF"
            colvarValorRDF.DataType = DbType.Double
            colvarValorRDF.MaxLength = 0
            colvarValorRDF.AutoIncrement = False
            colvarValorRDF.IsNullable = True
            colvarValorRDF.IsPrimaryKey = False
            colvarValorRDF.IsForeignKey = False
            colvarValorRDF.IsReadOnly = False
            tblSchema.Columns.Add(colvarValorRDF)

            ' Indices 21 to 26 hold three audit pairs in the order Created, Modified, Deleted.
            ' Each pair is a DateTime column followed by a 250-character AnsiString column.
            Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarDeletedBy)
            ' BaseSchema is assigned only after every column has been added. Until then the
            ' Nothing check in Schema keeps leading back here rather than handing out a partial
            ' column list.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtraDummy", tblSchema)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query over this table built from the shared schema. Calling it also
    ''' builds the schema on first use, and filters can then be written with the Columns constants.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column name strings used by every property getter and setter. Each must equal the ColumnName
    ''' given in GetTableSchema; otherwise GetColumnValue and SetColumnValue look up a name the
    ''' schema does not contain.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one instance variable or event.
        ''' Every other member here is Shared, so this field satisfies that rule.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_LancamentoPOCDadosExtra As String = "PK_LancamentoPOCDadosExtra"
        Public Shared Ano As String = "Ano"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared NumeroLancamentoPOC As String = "NumeroLancamentoPOC"
        Public Shared NumeroCabimento As String = "NumeroCabimento"
        Public Shared DataCabimento As String = "DataCabimento"
        Public Shared NumeroAutorizacao As String = "NumeroAutorizacao"
        Public Shared DataAutorizacao As String = "DataAutorizacao"
        Public Shared NumeroCompromisso As String = "NumeroCompromisso"
        Public Shared DataCompromisso As String = "DataCompromisso"
        Public Shared NumAlteracaoOrcamental As String = "NumAlteracaoOrcamental"
        Public Shared NExp As String = "NExp"
        Public Shared NCab As String = "NCab"
        Public Shared NComp As String = "NComp"
        Public Shared NProc As String = "NProc"
        Public Shared MntDoc As String = "MntDoc"
        Public Shared NFat As String = "NFat"
        Public Shared DataFatura As String = "DataFatura"
        Public Shared NIFFornecedor As String = "NIFFornecedor"
        Public Shared NacionalidadeFornecedor As String = "NacionalidadeFornecedor"
        Public Shared ValorRDF As String = "ValorRDF"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure
#End Region

#Region "Shared Insert"
    '/// <summary>
    '///  Insere um record novo na base de dados.
    '/// </summary>
    '/// <param name="varAno">Ano</param>
    '/// <param name="varFK_Escola">Chave Estrangeira para Escola</param>
    '/// <param name="varNumeroLancamentoPOC">Número de Lançamento do POC</param>
    '/// <param name="varNumeroCabimento">Número de Cabimento</param>
    '/// <param name="varDataCabimento">Data Cabimento</param>
    '/// <param name="varNumeroAutorizacao">Número de Autorização</param>
    '/// <param name="varDataAutorizacao">Data de Autorização</param>
    '/// <param name="varNumeroCompromisso">Número de Compromisso</param>
    '/// <param name="varDataCompromisso">Data de Compromisso</param>
    '/// <param name="varNumAlteracaoOrcamental">Numero de Alteração Orçamental</param>
    '/// <param name="varNExp">NExp</param>
    '/// <param name="varNCab">NCab</param>
    '/// <param name="varNComp">NComp</param>
    '/// <param name="varNProc">NProc</param>
    '/// <param name="varMntDoc">Montante Doc</param>
    '/// <param name="varNFat">NFat</param>
    '/// <param name="varDataFatura">Data de Fatura</param>
    '/// <param name="varNIFFornecedor">NIF de Fornecedor</param>
    '/// <param name="varNacionalidadeFornecedor">Nacionalidade de Fornecedor</param>
    '/// <param name="varValorRDF">Valor RDF</param>
    '/// <param name="varCreatedOn">RECORD CREATED ON</param>
    '/// <param name="varCreatedBy">RECORD CREATED BY</param>
    '/// <param name="varModifiedOn">RECORD MODIFIED ON</param>
    '/// <param name="varModifiedBy">RECORD MODIFIED BY</param>
    '/// <param name="varDeletedOn">RECORD DELETED ON</param>
    '/// <param name="varDeletedBy">RECORD DELETED BY</param>
    Public Shared Sub Insert(varAno As Integer, varFK_Escola As Integer, varNumeroLancamentoPOC As Integer, varNumeroCabimento As Integer, varDataCabimento As DateTime, varNumeroAutorizacao As Integer, varDataAutorizacao As DateTime, varNumeroCompromisso As Integer, varDataCompromisso As DateTime, varNumAlteracaoOrcamental As Integer, varNExp As String, varNCab As String, varNComp As String, varNProc As String, varMntDoc As Double, varNFat As String, varDataFatura As String, varNIFFornecedor As String, varNacionalidadeFornecedor As String, varValorRDF As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' The fresh instance comes from the parameterless constructor, so it already has defaults
        ' and is marked new, and Save inserts it. The key is left for the database to generate.
        Dim item As New M_LancamentoPOCDadosExtraDummy()

        ' All parameters except the strings are non-nullable, so after Insert every numeric and
        ' date column holds a value, never NULL. DeletedOn, for example, gets whatever DateTime
        ' the caller passes. To keep such a column NULL, build an instance instead and set its
        ' HasValue flag to False before saving.
        item.Ano = varAno
        item.FK_Escola = varFK_Escola
        item.NumeroLancamentoPOC = varNumeroLancamentoPOC
        item.NumeroCabimento = varNumeroCabimento
        item.DataCabimento = varDataCabimento
        item.NumeroAutorizacao = varNumeroAutorizacao
        item.DataAutorizacao = varDataAutorizacao
        item.NumeroCompromisso = varNumeroCompromisso
        item.DataCompromisso = varDataCompromisso
        item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
        ' String arguments are stored as given. Nothing here trims them or checks their length
        ' against the 50 and 250 character limits in the schema.
        item.NExp = varNExp
        item.NCab = varNCab
        item.NComp = varNComp
        item.NProc = varNProc
        item.MntDoc = varMntDoc
        item.NFat = varNFat
        item.DataFatura = varDataFatura
        item.NIFFornecedor = varNIFFornecedor
        item.NacionalidadeFornecedor = varNacionalidadeFornecedor
        item.ValorRDF = varValorRDF
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' The user name handed to Save comes from the web request when one is active, and
        ' otherwise from the principal on the current thread, for example in a service or batch
        ' process.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Shared Update"
    '/// <summary>
    '///  Atualiza um record na base de dados.
    '/// </summary>
    '/// <param name="varPK_LancamentoPOCDadosExtra">Chave Primária</param>
    '/// <param name="varAno">Ano</param>
    '/// <param name="varFK_Escola">Chave Estrangeira para Escola</param>
    '/// <param name="varNumeroLancamentoPOC">Número de Lançamento do POC</param>
    '/// <param name="varNumeroCabimento">Número de Cabimento</param>
    '/// <param name="varDataCabimento">Data Cabimento</param>
    '/// <param name="varNumeroAutorizacao">Número de Autorização</param>
    '/// <param name="varDataAutorizacao">Data de Autorização</param>
    '/// <param name="varNumeroCompromisso">Número de Compromisso</param>
    '/// <param name="varDataCompromisso">Data de Compromisso</param>
    '/// <param name="varNumAlteracaoOrcamental">Numero de Alteração Orçamental</param>
    '/// <param name="varNExp">NExp</param>
    '/// <param name="varNCab">NCab</param>
    '/// <param name="varNComp">NComp</param>
    '/// <param name="varNProc">NProc</param>
    '/// <param name="varMntDoc">Montante Doc</param>
    '/// <param name="varNFat">NFat</param>
    '/// <param name="varDataFatura">Data de Fatura</param>
    '/// <param name="varNIFFornecedor">NIF de Fornecedor</param>
    '/// <param name="varNacionalidadeFornecedor">Nacionalidade de Fornecedor</param>
    '/// <param name="varValorRDF">Valor RDF</param>
    '/// <param name="varCreatedOn">RECORD CREATED ON</param>
    '/// <param name="varCreatedBy">RECORD CREATED BY</param>
    '/// <param name="varModifiedOn">RECORD MODIFIED ON</param>
    '/// <param name="varModifiedBy">RECORD MODIFIED BY</param>
    '/// <param name="varDeletedOn">RECORD DELETED ON</param>
    '/// <param name="varDeletedBy">RECORD DELETED BY</param>
    Public Shared Sub Update(varPK_LancamentoPOCDadosExtra As Integer, varAno As Integer, varFK_Escola As Integer, varNumeroLancamentoPOC As Integer, varNumeroCabimento As Integer, varDataCabimento As DateTime, varNumeroAutorizacao As Integer, varDataAutorizacao As DateTime, varNumeroCompromisso As Integer, varDataCompromisso As DateTime, varNumAlteracaoOrcamental As Integer, varNExp As String, varNCab As String, varNComp As String, varNProc As String, varMntDoc As Double, varNFat As String, varDataFatura As String, varNIFFornecedor As String, varNacionalidadeFornecedor As String, varValorRDF As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' Builds the record from the arguments without reading the row first. Every column,
        ' including the audit ones, is overwritten with what the caller passes, and no argument
        ' can be left out to keep a stored value.
        Dim item As New M_LancamentoPOCDadosExtraDummy()

        ' The primary key argument picks the row that the update targets. It is assigned like any
        ' other column, because the constructor did not load anything.
        item.PK_LancamentoPOCDadosExtra = varPK_LancamentoPOCDadosExtra
        item.Ano = varAno
        item.FK_Escola = varFK_Escola
        item.NumeroLancamentoPOC = varNumeroLancamentoPOC
        item.NumeroCabimento = varNumeroCabimento
        item.DataCabimento = varDataCabimento
        item.NumeroAutorizacao = varNumeroAutorizacao
        item.DataAutorizacao = varDataAutorizacao
        item.NumeroCompromisso = varNumeroCompromisso
        item.DataCompromisso = varDataCompromisso
        item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
        item.NExp = varNExp
        item.NCab = varNCab
        item.NComp = varNComp
        item.NProc = varNProc
        item.MntDoc = varMntDoc
        item.NFat = varNFat
        item.DataFatura = varDataFatura
        item.NIFFornecedor = varNIFFornecedor
        item.NacionalidadeFornecedor = varNacionalidadeFornecedor
        item.ValorRDF = varValorRDF
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clearing IsNew after the assignments switches Save to the update path. Without it, the
        ' MarkNew call in the constructor would make Save insert a new row carrying these values.
        item.IsNew = False

        ' Same user name choice as in Insert: the web request identity when present, otherwise the
        ' thread principal.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"
    ''' <summary>
    ''' Typed column accessors return schema entries by position, so each index must match the order
    ''' of Columns.Add in GetTableSchema. Index 0 is PK_LancamentoPOCDadosExtra because it was added
    ''' first. Each call goes through Schema, which builds the schema on first use.
    ''' </summary>
    Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Index 1 is Ano, the second column added.
    ''' </summary>
    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroLancamentoPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Index 5: DataCabimento is the sixth column added, after the key, Ano, FK_Escola,
    ''' NumeroLancamentoPOC and NumeroCabimento.
    ''' </summary>
    Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DataCompromissoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    ''' <summary>
    ''' Index 10 closes the block of integer and date columns that started at index 1.
    ''' </summary>
    Public Shared ReadOnly Property NumAlteracaoOrcamentalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Index 11: NExp follows the ten numeric and date columns after the key.
    ''' </summary>
    Public Shared ReadOnly Property NExpColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property NCabColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property NCompColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property NProcColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    ''' <summary>
    ''' Index 15 returns the MntDoc Double column, placed between the NProc and NFat strings.
    ''' </summary>
    Public Shared ReadOnly Property MntDocColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property NFatColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    ''' <summary>
    ''' Index 17 returns the DataFatura column, whose schema type is AnsiString rather than
    ''' DateTime.
    ''' </summary>
    Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property NIFFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property NacionalidadeFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property ValorRDFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    ''' <summary>
    ''' Indices 21 through 26 are the audit columns, in the same On and By pairs in which they were
    ''' added.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    ''' <summary>
    ''' Index 26 is the last of the twenty-seven columns. A column appended at the end of
    ''' GetTableSchema would take index 27 and leave these accessors unchanged.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property

#End Region

#Region "Primary Key Properties"
    ''' <summary>
    ''' Read as a plain Int32 with no Nothing fallback, since the schema marks the key as not
    ''' nullable. XmlAttribute serializes it as an attribute named after the column.
    ''' </summary>
    <XmlAttribute("PK_LancamentoPOCDadosExtra")>
    Public Property PK_LancamentoPOCDadosExtra As Integer
        Get
            Return GetColumnValue(Of Int32)(Columns.PK_LancamentoPOCDadosExtra)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
        End Set
    End Property

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Nullable integer columns share one pattern. The getter reads an Integer? and returns 0 when
    ''' the column is NULL, so 0 and NULL look the same through this property, and AnoHasValue tells
    ''' them apart. The setter always stores a real value, never NULL.
    ''' </summary>
    <XmlAttribute("Ano")>
    Public Property Ano As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.Ano)
            ' The Else branch converts the Integer? to Integer. It is reached only when check has
            ' a value, so the conversion never sees Nothing.
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this flag out of serialized output because it is derived from Ano. Reading
    ''' it reports whether the column currently holds a non-NULL value.
    ''' </summary>
    <XmlIgnore()>
    Public Property AnoHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.Ano)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Setting False stores NULL. Setting True acts only when the column is NULL, and then
            ' writes 0; a column already holding 2015 keeps 2015. As a worked case, setting False
            ' and then True turns 2015 into 0, not back into 2015.
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.Ano)
            If Not value Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same integer pattern as Ano: a NULL FK_Escola reads as 0, and FK_EscolaHasValue tells it
    ''' apart from a stored 0.
    ''' </summary>
    <XmlAttribute("FK_Escola")>
    Public Property FK_Escola As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.FK_Escola)
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property FK_EscolaHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.FK_Escola)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Setting True on a non-NULL FK_Escola changes nothing. Only the transition from NULL
            ' writes 0.
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same integer pattern: a NULL NumeroLancamentoPOC reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroLancamentoPOC")>
    Public Property NumeroLancamentoPOC As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroLancamentoPOC)
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroLancamentoPOC, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property NumeroLancamentoPOCHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroLancamentoPOC)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroLancamentoPOC)
            If Not value Then
                SetColumnValue(Columns.NumeroLancamentoPOC, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.NumeroLancamentoPOC, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same integer pattern for NumeroCabimento, with 0 standing in for NULL.
    ''' </summary>
    <XmlAttribute("NumeroCabimento")>
    Public Property NumeroCabimento As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroCabimento)
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroCabimento, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property NumeroCabimentoHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroCabimento)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroCabimento)
            If Not value Then
                SetColumnValue(Columns.NumeroCabimento, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.NumeroCabimento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date columns use the same pattern with 1 January 1900 as the NULL fallback. A caller that
    ''' stores 1900-01-01 itself gets the same value back, so only DataCabimentoHasValue separates
    ''' the two cases.
    ''' </summary>
    <XmlAttribute("DataCabimento")>
    Public Property DataCabimento As DateTime
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
            If check Is Nothing Then Return New DateTime(1900, 1, 1) Else Return check
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataCabimento, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property DataCabimentoHasValue As Boolean
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Setting True on a NULL date writes 1900-01-01, the value the getter already showed
            ' for NULL. DataCabimento therefore still reads 1900-01-01, but the flag now reads
            ' True and the column is no longer NULL when saved.
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
            If Not value Then
                SetColumnValue(Columns.DataCabimento, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same integer pattern for NumeroAutorizacao.
    ''' </summary>
    <XmlAttribute("NumeroAutorizacao")>
    Public Property NumeroAutorizacao As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroAutorizacao)
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroAutorizacao, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property NumeroAutorizacaoHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroAutorizacao)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroAutorizacao)
            If Not value Then
                SetColumnValue(Columns.NumeroAutorizacao, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.NumeroAutorizacao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same date pattern: a NULL DataAutorizacao reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataAutorizacao")>
    Public Property DataAutorizacao As DateTime
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
            If check Is Nothing Then Return New DateTime(1900, 1, 1) Else Return check
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataAutorizacao, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property DataAutorizacaoHasValue As Boolean
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
            If Not value Then
                SetColumnValue(Columns.DataAutorizacao, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same integer pattern for NumeroCompromisso.
    ''' </summary>
    <XmlAttribute("NumeroCompromisso")>
    Public Property NumeroCompromisso As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroCompromisso)
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroCompromisso, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property NumeroCompromissoHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroCompromisso)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumeroCompromisso)
            If Not value Then
                SetColumnValue(Columns.NumeroCompromisso, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.NumeroCompromisso, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same date pattern for DataCompromisso, with 1900-01-01 as the NULL reading.
    ''' </summary>
    <XmlAttribute("DataCompromisso")>
    Public Property DataCompromisso As DateTime
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
            If check Is Nothing Then Return New DateTime(1900, 1, 1) Else Return check
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataCompromisso, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property DataCompromissoHasValue As Boolean
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
            If Not value Then
                SetColumnValue(Columns.DataCompromisso, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.DataCompromisso, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same integer pattern for NumAlteracaoOrcamental, the last integer column.
    ''' </summary>
    <XmlAttribute("NumAlteracaoOrcamental")>
    Public Property NumAlteracaoOrcamental As Integer
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumAlteracaoOrcamental)
            If check Is Nothing Then Return 0 Else Return check
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumAlteracaoOrcamental, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property NumAlteracaoOrcamentalHasValue As Boolean
        Get
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumAlteracaoOrcamental)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As Integer? = GetColumnValue(Of Int32?)(Columns.NumAlteracaoOrcamental)
            If Not value Then
                SetColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.NumAlteracaoOrcamental, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion and no fallback. The getter returns whatever
    ''' GetColumnValue produces for the stored value, and the setter passes the value through
    ''' unchanged.
    ''' </summary>
    <XmlAttribute("NExp")>
    Public Property NExp As String
        Get
            Return GetColumnValue(Of String)(Columns.NExp)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NExp, value)
        End Set
    End Property

    <XmlAttribute("NCab")>
    Public Property NCab As String
        Get
            Return GetColumnValue(Of String)(Columns.NCab)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NCab, value)
        End Set
    End Property

    <XmlAttribute("NComp")>
    Public Property NComp As String
        Get
            Return GetColumnValue(Of String)(Columns.NComp)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NComp, value)
        End Set
    End Property

    <XmlAttribute("NProc")>
    Public Property NProc As String
        Get
            Return GetColumnValue(Of String)(Columns.NProc)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NProc, value)
        End Set
    End Property

    ''' <summary>
    ''' Double columns follow the integer pattern with 0.0 as the NULL fallback. A NULL MntDoc and a
    ''' stored 0.0 look the same here, and MntDocHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("MntDoc")>
    Public Property MntDoc As Double
        Get
            Dim check As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
            If check Is Nothing Then Return 0.0 Else Return check
        End Get
        Set(value As Double)
            SetColumnValue(Columns.MntDoc, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property MntDocHasValue As Boolean
        Get
            Dim check As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Setting False stores NULL. Setting True on a NULL column writes zero, and a column
            ' that already holds an amount keeps it.
            Dim check As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
            If Not value Then
                SetColumnValue(Columns.MntDoc, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.MntDoc, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string column, read and written without conversion.
    ''' </summary>
    <XmlAttribute("NFat")>
    Public Property NFat As String
        Get
            Return GetColumnValue(Of String)(Columns.NFat)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NFat, value)
        End Set
    End Property

    ''' <summary>
    ''' DataFatura is a plain String here. Any text is passed to the column, and this class does no
    ''' date parsing, formatting or 1900 fallback for it.
    ''' </summary>
    <XmlAttribute("DataFatura")>
    Public Property DataFatura As String
        Get
            Return GetColumnValue(Of String)(Columns.DataFatura)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DataFatura, value)
        End Set
    End Property

    ''' <summary>
    ''' Plain string column. This class applies no format check to NIFFornecedor.
    ''' </summary>
    <XmlAttribute("NIFFornecedor")>
    Public Property NIFFornecedor As String
        Get
            Return GetColumnValue(Of String)(Columns.NIFFornecedor)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NIFFornecedor, value)
        End Set
    End Property

    ''' <summary>
    ''' Plain string column, limited to 50 characters in the schema.
    ''' </summary>
    <XmlAttribute("NacionalidadeFornecedor")>
    Public Property NacionalidadeFornecedor As String
        Get
            Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NacionalidadeFornecedor, value)
        End Set
    End Property

    ''' <summary>
    ''' Same Double pattern as MntDoc, with 0.0 for NULL.
    ''' </summary>
    <XmlAttribute("ValorRDF")>
    Public Property ValorRDF As Double
        Get
            Dim check As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
            If check Is Nothing Then Return 0.0 Else Return check
        End Get
        Set(value As Double)
            SetColumnValue(Columns.ValorRDF, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property ValorRDFHasValue As Boolean
        Get
            Dim check As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Setting True on a NULL ValorRDF writes zero, and setting False stores NULL.
            Dim check As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
            If Not value Then
                SetColumnValue(Columns.ValorRDF, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.ValorRDF, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Audit dates also fall back to 1900-01-01. Because Insert and Update always pass a DateTime,
    ''' rows written through those helpers never hold NULL in CreatedOn, ModifiedOn or DeletedOn.
    ''' </summary>
    <XmlAttribute("CreatedOn")>
    Public Property CreatedOn As DateTime
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If check Is Nothing Then Return New DateTime(1900, 1, 1) Else Return check
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property CreatedOnHasValue As Boolean
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Same flag rules as the other dates: False stores NULL, and True on NULL stores
            ' 1900-01-01.
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Audit user names are plain strings, up to 250 characters in the schema. This property
    ''' neither truncates nor validates them.
    ''' </summary>
    <XmlAttribute("CreatedBy")>
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Same date pattern for ModifiedOn, with 1900-01-01 for NULL.
    ''' </summary>
    <XmlAttribute("ModifiedOn")>
    Public Property ModifiedOn As DateTime
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If check Is Nothing Then Return New DateTime(1900, 1, 1) Else Return check
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property ModifiedOnHasValue As Boolean
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string audit column, passed through unchanged.
    ''' </summary>
    <XmlAttribute("ModifiedBy")>
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedOn uses the same 1900-01-01 fallback. Nothing in this class filters or excludes rows
    ''' based on this column.
    ''' </summary>
    <XmlAttribute("DeletedOn")>
    Public Property DeletedOn As DateTime
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If check Is Nothing Then Return New DateTime(1900, 1, 1) Else Return check
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()>
    Public Property DeletedOnHasValue As Boolean
        Get
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If check Is Nothing Then Return False Else Return True
        End Get
        Set(value As Boolean)
            ' Setting False clears DeletedOn to NULL. Setting True on NULL writes 1900-01-01, so
            ' the column is then no longer NULL.
            Dim check As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And check Is Nothing Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last property, a plain string that pairs with DeletedOn, at schema index 26.
    ''' </summary>
    <XmlAttribute("DeletedBy")>
    Public Property DeletedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property


#End Region


End Class

End Namespace
