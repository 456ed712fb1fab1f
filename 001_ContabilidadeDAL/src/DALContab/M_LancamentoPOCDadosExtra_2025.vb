' Maps the dbo table M_LancamentoPOCDadosExtra_2025 onto a SubSonic ActiveRecord class with 27
' columns: an auto-increment integer key, nullable integers, dates, doubles and ANSI strings.
' Every constructor and the Schema accessor go through SetSQLProps, which builds the column
' schema, caches it in BaseSchema and registers it with the SubSonicProviderContabilidade provider
' so queries can resolve the table. Typed properties read and write row values through
' GetColumnValue and SetColumnValue, keyed by the name strings in the nested Columns structure,
' and nullable value columns get paired HasValue properties. The shared Insert and Update helpers
' fill every column from their arguments and save under the current web or thread user name, while
' the typed column accessors index the schema by position.
Imports System

Imports System.Data
Imports System.Xml.Serialization

Imports SubSonic

Namespace DALContab
''' <summary>
''' ActiveRecord class which wraps the M_LancamentoPOCDadosExtra_2025 table.
''' </summary>
<Serializable()> _
Public Class M_LancamentoPOCDadosExtra_2025
    Inherits ActiveRecord(Of M_LancamentoPOCDadosExtra_2025)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates a blank record for insertion. The schema is ensured first so the column list exists
    ''' before defaults are applied, then SetDefaults fills code-level defaults and MarkNew flags
    ''' the object as new so a later Save performs an INSERT. Insert and Update both start from this
    ''' constructor, and Update has to undo the new flag itself.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor for new records that chooses where the starting values come from. With True,
    ''' ForceDefaults pulls the database's column defaults. With False, neither ForceDefaults nor
    ''' InitSetDefaults runs, so the record starts with no defaults applied at all. In both cases
    ''' MarkNew leaves it ready for an INSERT.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub


    ''' <summary>
    ''' Private wrapper over the base SetDefaults, called by the parameterless, key and column-value
    ''' constructors; the useDatabaseDefaults constructor does not call it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key, for example New M_LancamentoPOCDadosExtra_2025(42) for
    ''' the row whose PK_LancamentoPOCDadosExtra is 42. Defaults are applied first and then replaced
    ''' by the loaded values. Unlike the two constructors above, MarkNew is not called, so the
    ''' new-or-existing state comes from LoadByKey.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same flow as the key constructor but the row is located by any column. columnName should be
    ''' one of the Columns structure strings, such as Columns.NumeroLancamentoPOC with a value of
    ''' 15, so it matches a name the schema actually declares.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by Schema. It only delegates to
    ''' GetTableSchema, whose IsSchemaInitialized guard means repeated calls do not rebuild the
    ''' column list.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Exposes the table schema without needing an instance. The first access builds it through
    ''' SetSQLProps, and later accesses return the cached BaseSchema. CreateQuery and all typed
    ''' column accessors read through here, so they work even before any record has been
    ''' constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is Nothing only until GetTableSchema assigns it; after that this branch
            ' is skipped and the cached table is returned directly.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the in-memory description of the table while IsSchemaInitialized is false. Each
    ''' column gets its name, DbType, maximum length, nullability and key flags and is appended in a
    ''' fixed order. The finished table is cached in BaseSchema and registered with the named
    ''' provider, so SubSonic queries can find it by table name.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_LancamentoPOCDadosExtra_2025", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Fresh column collection. Positions in it come from the order of the Add calls below,
            ' and the typed column accessors further down depend on those positions.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Owner name for the table, so the table can be addressed as
            ' dbo.M_LancamentoPOCDadosExtra_2025.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_LancamentoPOCDadosExtra As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Position 0 is the key. AutoIncrement together with IsPrimaryKey means the
                ' database supplies the value, which is why Insert never assigns
                ' PK_LancamentoPOCDadosExtra while Update must. MaxLength 0 is used here and on
                ' every numeric and date column, where a length does not apply.
                colvarPK_LancamentoPOCDadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
                colvarPK_LancamentoPOCDadosExtra.DataType = DbType.Int32
                colvarPK_LancamentoPOCDadosExtra.MaxLength = 0
                colvarPK_LancamentoPOCDadosExtra.AutoIncrement = True
                colvarPK_LancamentoPOCDadosExtra.IsNullable = False
                colvarPK_LancamentoPOCDadosExtra.IsPrimaryKey = True
                colvarPK_LancamentoPOCDadosExtra.IsForeignKey = False
                colvarPK_LancamentoPOCDadosExtra.IsReadOnly = False
                schemaTable.Columns.Add(colvarPK_LancamentoPOCDadosExtra)

                ' Position 1. Ano and the nine integer and date columns after it are all nullable,
                ' which is why each of their properties comes with a HasValue companion.
                Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAno.ColumnName = "Ano"
                colvarAno.DataType = DbType.Int32
                colvarAno.MaxLength = 0
                colvarAno.AutoIncrement = False
                colvarAno.IsNullable = True
                colvarAno.IsPrimaryKey = False
                colvarAno.IsForeignKey = False
                colvarAno.IsReadOnly = False
                schemaTable.Columns.Add(colvarAno)

                ' Position 2. IsForeignKey is False, so the schema declares no relationship for
                ' FK_Escola; to SubSonic it is just a nullable integer.
                Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Escola)

                ' Positions 3 and 4 are nullable integers; NumeroLancamentoPOCColumn and
                ' NumeroCabimentoColumn read them back as Columns(3) and Columns(4).
                Dim colvarNumeroLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
                colvarNumeroLancamentoPOC.DataType = DbType.Int32
                colvarNumeroLancamentoPOC.MaxLength = 0
                colvarNumeroLancamentoPOC.AutoIncrement = False
                colvarNumeroLancamentoPOC.IsNullable = True
                colvarNumeroLancamentoPOC.IsPrimaryKey = False
                colvarNumeroLancamentoPOC.IsForeignKey = False
                colvarNumeroLancamentoPOC.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumeroLancamentoPOC)

                Dim colvarNumeroCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNumeroCabimento.ColumnName = "NumeroCabimento"
                colvarNumeroCabimento.DataType = DbType.Int32
                colvarNumeroCabimento.MaxLength = 0
                colvarNumeroCabimento.AutoIncrement = False
                colvarNumeroCabimento.IsNullable = True
                colvarNumeroCabimento.IsPrimaryKey = False
                colvarNumeroCabimento.IsForeignKey = False
                colvarNumeroCabimento.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumeroCabimento)

                ' Position 5 is the first DateTime column. Its property maps a database null to 1
                ' January 1900, so a null here reads back as that date.
                Dim colvarDataCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataCabimento.ColumnName = "DataCabimento"
                colvarDataCabimento.DataType = DbType.DateTime
                colvarDataCabimento.MaxLength = 0
                colvarDataCabimento.AutoIncrement = False
                colvarDataCabimento.IsNullable = True
                colvarDataCabimento.IsPrimaryKey = False
                colvarDataCabimento.IsForeignKey = False
                colvarDataCabimento.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataCabimento)

                ' Positions 6 to 10 continue alternating integers and DateTimes in the same way;
                ' all are nullable and none is a key.
                Dim colvarNumeroAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
                colvarNumeroAutorizacao.DataType = DbType.Int32
                colvarNumeroAutorizacao.MaxLength = 0
                colvarNumeroAutorizacao.AutoIncrement = False
                colvarNumeroAutorizacao.IsNullable = True
                colvarNumeroAutorizacao.IsPrimaryKey = False
                colvarNumeroAutorizacao.IsForeignKey = False
                colvarNumeroAutorizacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumeroAutorizacao)

                Dim colvarDataAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataAutorizacao.ColumnName = "DataAutorizacao"
                colvarDataAutorizacao.DataType = DbType.DateTime
                colvarDataAutorizacao.MaxLength = 0
                colvarDataAutorizacao.AutoIncrement = False
                colvarDataAutorizacao.IsNullable = True
                colvarDataAutorizacao.IsPrimaryKey = False
                colvarDataAutorizacao.IsForeignKey = False
                colvarDataAutorizacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataAutorizacao)

                Dim colvarNumeroCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
                colvarNumeroCompromisso.DataType = DbType.Int32
                colvarNumeroCompromisso.MaxLength = 0
                colvarNumeroCompromisso.AutoIncrement = False
                colvarNumeroCompromisso.IsNullable = True
                colvarNumeroCompromisso.IsPrimaryKey = False
                colvarNumeroCompromisso.IsForeignKey = False
                colvarNumeroCompromisso.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumeroCompromisso)

                Dim colvarDataCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataCompromisso.ColumnName = "DataCompromisso"
                colvarDataCompromisso.DataType = DbType.DateTime
                colvarDataCompromisso.MaxLength = 0
                colvarDataCompromisso.AutoIncrement = False
                colvarDataCompromisso.IsNullable = True
                colvarDataCompromisso.IsPrimaryKey = False
                colvarDataCompromisso.IsForeignKey = False
                colvarDataCompromisso.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataCompromisso)

                Dim colvarNumAlteracaoOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
                colvarNumAlteracaoOrcamental.DataType = DbType.Int32
                colvarNumAlteracaoOrcamental.MaxLength = 0
                colvarNumAlteracaoOrcamental.AutoIncrement = False
                colvarNumAlteracaoOrcamental.IsNullable = True
                colvarNumAlteracaoOrcamental.IsPrimaryKey = False
                colvarNumAlteracaoOrcamental.IsForeignKey = False
                colvarNumAlteracaoOrcamental.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumAlteracaoOrcamental)

                ' Position 11 is the first string column. DbType.AnsiString marks non-Unicode text
                ' and MaxLength is 50, but the NExp property does no trimming or length check, so
                ' any limit is left to the database.
                Dim colvarNExp As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNExp.ColumnName = "NExp"
                colvarNExp.DataType = DbType.AnsiString
                colvarNExp.MaxLength = 50
                colvarNExp.AutoIncrement = False
                colvarNExp.IsNullable = True
                colvarNExp.IsPrimaryKey = False
                colvarNExp.IsForeignKey = False
                colvarNExp.IsReadOnly = False
                schemaTable.Columns.Add(colvarNExp)

                ' Positions 12 to 14 (NCab, NComp and NProc) repeat the NExp layout: nullable ANSI
                ' text of up to 50 characters.
                Dim colvarNCab As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNCab.ColumnName = "NCab"
                colvarNCab.DataType = DbType.AnsiString
                colvarNCab.MaxLength = 50
                colvarNCab.AutoIncrement = False
                colvarNCab.IsNullable = True
                colvarNCab.IsPrimaryKey = False
                colvarNCab.IsForeignKey = False
                colvarNCab.IsReadOnly = False
                schemaTable.Columns.Add(colvarNCab)

                Dim colvarNComp As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNComp.ColumnName = "NComp"
                colvarNComp.DataType = DbType.AnsiString
                colvarNComp.MaxLength = 50
                colvarNComp.AutoIncrement = False
                colvarNComp.IsNullable = True
                colvarNComp.IsPrimaryKey = False
                colvarNComp.IsForeignKey = False
                colvarNComp.IsReadOnly = False
                schemaTable.Columns.Add(colvarNComp)

                Dim colvarNProc As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNProc.ColumnName = "NProc"
                colvarNProc.DataType = DbType.AnsiString
                colvarNProc.MaxLength = 50
                colvarNProc.AutoIncrement = False
                colvarNProc.IsNullable = True
                colvarNProc.IsPrimaryKey = False
                colvarNProc.IsForeignKey = False
                colvarNProc.IsReadOnly = False
                schemaTable.Columns.Add(colvarNProc)

                Dim colvarMntDoc As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Position 15 is a nullable Double. Its property returns 0.0 for null, and
                ' MntDocHasValue is what tells a stored zero apart from a null.
                colvarMntDoc.ColumnName = "MntDoc"
                colvarMntDoc.DataType = DbType.Double
                colvarMntDoc.MaxLength = 0
                colvarMntDoc.AutoIncrement = False
                colvarMntDoc.IsNullable = True
                colvarMntDoc.IsPrimaryKey = False
                colvarMntDoc.IsForeignKey = False
                colvarMntDoc.IsReadOnly = False
                schemaTable.Columns.Add(colvarMntDoc)

                ' Position 16, nullable ANSI text of up to 50 characters.
                Dim colvarNFat As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNFat.ColumnName = "NFat"
                colvarNFat.DataType = DbType.AnsiString
                colvarNFat.MaxLength = 50
                colvarNFat.AutoIncrement = False
                colvarNFat.IsNullable = True
                colvarNFat.IsPrimaryKey = False
                colvarNFat.IsForeignKey = False
                colvarNFat.IsReadOnly = False
                schemaTable.Columns.Add(colvarNFat)

                ' Position 17. Unlike DataCabimento, DataAutorizacao and DataCompromisso,
                ' DataFatura is declared as AnsiString. Its property is therefore a String with no
                ' 1900 fallback and no HasValue companion, and its contents are whatever text the
                ' caller writes.
                Dim colvarDataFatura As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataFatura.ColumnName = "DataFatura"
                colvarDataFatura.DataType = DbType.AnsiString
                colvarDataFatura.MaxLength = 50
                colvarDataFatura.AutoIncrement = False
                colvarDataFatura.IsNullable = True
                colvarDataFatura.IsPrimaryKey = False
                colvarDataFatura.IsForeignKey = False
                colvarDataFatura.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataFatura)

                ' Positions 18 and 19 are nullable ANSI text of up to 50 characters.
                Dim colvarNIFFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNIFFornecedor.ColumnName = "NIFFornecedor"
                colvarNIFFornecedor.DataType = DbType.AnsiString
                colvarNIFFornecedor.MaxLength = 50
                colvarNIFFornecedor.AutoIncrement = False
                colvarNIFFornecedor.IsNullable = True
                colvarNIFFornecedor.IsPrimaryKey = False
                colvarNIFFornecedor.IsForeignKey = False
                colvarNIFFornecedor.IsReadOnly = False
                schemaTable.Columns.Add(colvarNIFFornecedor)

                Dim colvarNacionalidadeFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
                colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
                colvarNacionalidadeFornecedor.MaxLength = 50
                colvarNacionalidadeFornecedor.AutoIncrement = False
                colvarNacionalidadeFornecedor.IsNullable = True
                colvarNacionalidadeFornecedor.IsPrimaryKey = False
                colvarNacionalidadeFornecedor.IsForeignKey = False
                colvarNacionalidadeFornecedor.IsReadOnly = False
                schemaTable.Columns.Add(colvarNacionalidadeFornecedor)

                ' Position 20 is a nullable Double and is handled like MntDoc.
                Dim colvarValorRDF As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarValorRDF.ColumnName = "ValorRDF"
                colvarValorRDF.DataType = DbType.Double
                colvarValorRDF.MaxLength = 0
                colvarValorRDF.AutoIncrement = False
                colvarValorRDF.IsNullable = True
                colvarValorRDF.IsPrimaryKey = False
                colvarValorRDF.IsForeignKey = False
                colvarValorRDF.IsReadOnly = False
                schemaTable.Columns.Add(colvarValorRDF)

                ' Positions 21 to 26 are three pairs of DateTime and user name, for creation,
                ' modification and deletion. The name columns allow 250 characters, wider than the
                ' 50 used by the other text columns.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedBy)

                ' Caches the finished schema; from here on the Schema property returns it without
                ' calling SetSQLProps again.
                BaseSchema = schemaTable
            ' Add this schema to the provider.
            ' So that the querying mechanism can find it.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtra_2025", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Returns a SubSonic Query bound to this table. Reading Schema builds the schema first if no
    ''' constructor has run yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' Key property. It is read as a plain Integer with no null handling because the column is
    ''' non-nullable, and Update sets it to pick the row to overwrite. XmlAttribute makes
    ''' XmlSerializer write it as an attribute named after the column.
    ''' </summary>
    <XmlAttribute("PK_LancamentoPOCDadosExtra")> _
    Public Property PK_LancamentoPOCDadosExtra() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOCDadosExtra)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
        End Set
    End Property


    ''' <summary>
    ''' Nullable-integer pattern shared by all such properties in this class. The getter reads the
    ''' column as Nullable(Of Integer) and returns 0 when it holds no value, so a null Ano and a
    ''' stored 0 look the same. For example, a record whose Ano column is null reads back 0 here
    ''' while AnoHasValue reads False.
    ''' </summary>
    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            ' The setter takes a non-nullable Integer, so this property can never write null;
            ' clearing the column goes through AnoHasValue = False.
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property

    ''' <summary>
    ''' Companion flag that exposes and controls whether Ano is null. XmlIgnore keeps it out of XML
    ''' serialization, so serialized output carries only the Ano attribute, where a null appears as
    ''' 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.Ano).HasValue
        End Get
        Set(value As Boolean)
            ' The current value is read first so that setting True can keep a number that is
            ' already stored.
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            ' False clears the column to null whatever it held before.
            If value = False Then
                SetColumnValue(Columns.Ano, Nothing)
            Else
                ' True fills in 0 only when the column is null. Example: Ano null then AnoHasValue
                ' = True stores 0, but Ano 7 then AnoHasValue = True leaves 7. Setting True never
                ' overwrites an existing value.
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.Ano, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable-integer pattern as Ano: a null FK_Escola reads as 0, and FK_EscolaHasValue is
    ''' the way to tell a null from a stored 0.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Same flag rules as AnoHasValue: False stores null, and True stores 0 only if the column is
    ''' currently null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer: null reads as 0, and the value setter cannot write null.
    ''' </summary>
    <XmlAttribute("NumeroLancamentoPOC")> _
    Public Property NumeroLancamentoPOC() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamentoPOC)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroLancamentoPOC, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears NumeroLancamentoPOC to null; True writes 0 only when it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroLancamentoPOCHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamentoPOC).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamentoPOC)
            If value = False Then
                SetColumnValue(Columns.NumeroLancamentoPOC, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.NumeroLancamentoPOC, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer: null reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroCabimento")> _
    Public Property NumeroCabimento() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroCabimento, value)
        End Set
    End Property

    ''' <summary>
    ''' Controls nullness of NumeroCabimento with the same rules as AnoHasValue.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroCabimentoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
            If value = False Then
                SetColumnValue(Columns.NumeroCabimento, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.NumeroCabimento, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable-DateTime version of the pattern. A null column reads back as 1 January 1900 rather
    ''' than DateTime.MinValue, so callers testing for absence should check DataCabimentoHasValue
    ''' instead of comparing dates.
    ''' </summary>
    <XmlAttribute("DataCabimento")> _
    Public Property DataCabimento() As DateTime
        Get
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento)
            If ret.HasValue = False Then Return New DateTime(1900, 1, 1)
            Return ret.Value
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataCabimento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataCabimentoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento)
            If value = False Then
                SetColumnValue(Columns.DataCabimento, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    ' The date written for True on a null column is the same 1 January 1900 the
                    ' getter already returns. So after DataCabimentoHasValue = True the getter's
                    ' result does not change; only HasValue flips from False to True.
                    SetColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer: null reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroAutorizacao")> _
    Public Property NumeroAutorizacao() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroAutorizacao)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears NumeroAutorizacao; True writes 0 only when it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroAutorizacaoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroAutorizacao).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroAutorizacao)
            If value = False Then
                SetColumnValue(Columns.NumeroAutorizacao, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.NumeroAutorizacao, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime: null reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataAutorizacao")> _
    Public Property DataAutorizacao() As DateTime
        Get
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao)
            If ret.HasValue = False Then Return New DateTime(1900, 1, 1)
            Return ret.Value
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataAutorizacao, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as DataCabimentoHasValue, with 1 January 1900 as the fill value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataAutorizacaoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao)
            If value = False Then
                SetColumnValue(Columns.DataAutorizacao, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer: null reads as 0.
    ''' </summary>
    <XmlAttribute("NumeroCompromisso")> _
    Public Property NumeroCompromisso() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCompromisso)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumeroCompromisso, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears NumeroCompromisso; True writes 0 only when it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumeroCompromissoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCompromisso).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCompromisso)
            If value = False Then
                SetColumnValue(Columns.NumeroCompromisso, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.NumeroCompromisso, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime: null reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataCompromisso")> _
    Public Property DataCompromisso() As DateTime
        Get
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCompromisso)
            If ret.HasValue = False Then Return New DateTime(1900, 1, 1)
            Return ret.Value
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataCompromisso, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears DataCompromisso; True writes 1 January 1900 only when it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataCompromissoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCompromisso).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCompromisso)
            If value = False Then
                SetColumnValue(Columns.DataCompromisso, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.DataCompromisso, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer: null reads as 0.
    ''' </summary>
    <XmlAttribute("NumAlteracaoOrcamental")> _
    Public Property NumAlteracaoOrcamental() As Integer
        Get
            Dim ret As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumAlteracaoOrcamental)
            If ret.HasValue = False Then Return 0
            Return ret.Value
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumAlteracaoOrcamental, value)
        End Set
    End Property

    ''' <summary>
    ''' Controls nullness of NumAlteracaoOrcamental with the same rules as AnoHasValue.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumAlteracaoOrcamentalHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumAlteracaoOrcamental).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumAlteracaoOrcamental)
            If value = False Then
                SetColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.NumAlteracaoOrcamental, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns get no HasValue companion. The getter passes back whatever GetColumnValue(Of
    ''' String) yields, and the setter stores the string without trimming or checking it against the
    ''' 50-character schema limit.
    ''' </summary>
    <XmlAttribute("NExp")> _
    Public Property NExp() As String
        Get
            Return GetColumnValue(Of String)(Columns.NExp)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NExp, value)
        End Set
    End Property


    ''' <summary>
    ''' Pass-through string property, same as NExp.
    ''' </summary>
    <XmlAttribute("NCab")> _
    Public Property NCab() As String
        Get
            Return GetColumnValue(Of String)(Columns.NCab)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NCab, value)
        End Set
    End Property


    ''' <summary>
    ''' Pass-through string property, same as NExp.
    ''' </summary>
    <XmlAttribute("NComp")> _
    Public Property NComp() As String
        Get
            Return GetColumnValue(Of String)(Columns.NComp)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NComp, value)
        End Set
    End Property


    ''' <summary>
    ''' Pass-through string property, same as NExp.
    ''' </summary>
    <XmlAttribute("NProc")> _
    Public Property NProc() As String
        Get
            Return GetColumnValue(Of String)(Columns.NProc)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NProc, value)
        End Set
    End Property


    ''' <summary>
    ''' Nullable-Double variant: a null MntDoc reads as 0.0, indistinguishable from a stored zero
    ''' without MntDocHasValue.
    ''' </summary>
    <XmlAttribute("MntDoc")> _
    Public Property MntDoc() As Double
        Get
            Dim ret As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MntDoc)
            If ret.HasValue = False Then Return 0.0
            Return ret.Value
        End Get
        Set(value As Double)
            SetColumnValue(Columns.MntDoc, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MntDocHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.MntDoc).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MntDoc)
            If value = False Then
                SetColumnValue(Columns.MntDoc, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    ' Writes zero only when the column was null; an existing amount such as 12.5
                    ' is kept.
                    SetColumnValue(Columns.MntDoc, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pass-through string property of up to 50 characters in the schema.
    ''' </summary>
    <XmlAttribute("NFat")> _
    Public Property NFat() As String
        Get
            Return GetColumnValue(Of String)(Columns.NFat)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NFat, value)
        End Set
    End Property


    ''' <summary>
    ''' DataFatura is text: callers pass and receive strings, and no conversion to or from DateTime
    ''' happens here.
    ''' </summary>
    <XmlAttribute("DataFatura")> _
    Public Property DataFatura() As String
        Get
            Return GetColumnValue(Of String)(Columns.DataFatura)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DataFatura, value)
        End Set
    End Property


    ''' <summary>
    ''' Pass-through string property.
    ''' </summary>
    <XmlAttribute("NIFFornecedor")> _
    Public Property NIFFornecedor() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIFFornecedor)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NIFFornecedor, value)
        End Set
    End Property


    ''' <summary>
    ''' Pass-through string property.
    ''' </summary>
    <XmlAttribute("NacionalidadeFornecedor")> _
    Public Property NacionalidadeFornecedor() As String
        Get
            Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NacionalidadeFornecedor, value)
        End Set
    End Property


    ''' <summary>
    ''' Nullable Double: null reads as 0.0.
    ''' </summary>
    <XmlAttribute("ValorRDF")> _
    Public Property ValorRDF() As Double
        Get
            Dim ret As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorRDF)
            If ret.HasValue = False Then Return 0.0
            Return ret.Value
        End Get
        Set(value As Double)
            SetColumnValue(Columns.ValorRDF, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears ValorRDF; True writes zero only when it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorRDFHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorRDF).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorRDF)
            If value = False Then
                SetColumnValue(Columns.ValorRDF, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.ValorRDF, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime: null reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If ret.HasValue = False Then Return New DateTime(1900, 1, 1)
            Return ret.Value
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Controls nullness of CreatedOn; True fills 1 January 1900 only when it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pass-through string of up to 250 characters in the schema.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property


    ''' <summary>
    ''' Nullable DateTime: null reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If ret.HasValue = False Then Return New DateTime(1900, 1, 1)
            Return ret.Value
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Controls nullness of ModifiedOn with the same rules as CreatedOnHasValue.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pass-through string of up to 250 characters in the schema.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property


    ''' <summary>
    ''' Nullable DateTime: a null DeletedOn reads as 1 January 1900, so DeletedOnHasValue is the way
    ''' to tell whether a deletion date was stored.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim ret As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If ret.HasValue = False Then Return New DateTime(1900, 1, 1)
            Return ret.Value
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears DeletedOn; True writes 1 January 1900 only when it was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim setValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value = True And setValue.HasValue = False Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pass-through string of up to 250 characters in the schema.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property


#End Region

#Region "Shared Functions"

    ''' <summary>
    ''' Convenience insert. The record comes from the parameterless constructor, so it is marked new
    ''' and Save issues an INSERT, with the key left to the database. Because the integer, date and
    ''' double arguments are non-nullable, rows written this way never hold null in those columns.
    ''' Nothing is returned, so the generated key is not handed back to the caller.
    ''' </summary>
    Public Shared Sub Insert(varAno As Integer, varFK_Escola As Integer, varNumeroLancamentoPOC As Integer, varNumeroCabimento As Integer, varDataCabimento As DateTime, varNumeroAutorizacao As Integer, varDataAutorizacao As DateTime, varNumeroCompromisso As Integer, varDataCompromisso As DateTime, varNumAlteracaoOrcamental As Integer, varNExp As String, varNCab As String, varNComp As String, varNProc As String, varMntDoc As Double, varNFat As String, varDataFatura As String, varNIFFornecedor As String, varNacionalidadeFornecedor As String, varValorRDF As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New M_LancamentoPOCDadosExtra_2025()

        ' Each assignment goes through the typed setter and so through SetColumnValue, the same
        ' path used by ordinary property writes.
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

        ' Chooses the name passed to Save: the web request's user when an HttpContext exists,
        ' otherwise the current thread principal's identity name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites a row by key without reading it first. A blank record gets the key and every
    ''' column from the arguments, and IsNew = False then turns Save into an UPDATE of the row with
    ''' that PK_LancamentoPOCDadosExtra. Every column is written, including CreatedOn and CreatedBy,
    ''' so callers must pass the values they want kept; nothing is merged from the stored row.
    ''' </summary>
    Public Shared Sub Update(varPK_LancamentoPOCDadosExtra As Integer, varAno As Integer, varFK_Escola As Integer, varNumeroLancamentoPOC As Integer, varNumeroCabimento As Integer, varDataCabimento As DateTime, varNumeroAutorizacao As Integer, varDataAutorizacao As DateTime, varNumeroCompromisso As Integer, varDataCompromisso As DateTime, varNumAlteracaoOrcamental As Integer, varNExp As String, varNCab As String, varNComp As String, varNProc As String, varMntDoc As Double, varNFat As String, varDataFatura As String, varNIFFornecedor As String, varNacionalidadeFornecedor As String, varValorRDF As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New M_LancamentoPOCDadosExtra_2025()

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
        ' Without this line, the MarkNew done by the parameterless constructor would make Save
        ' attempt an INSERT instead of an UPDATE.
        item.IsNew = False

        ' Same user-name choice as in Insert.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Typed accessors return schema columns by position, not by name. Each index must match the
    ''' order of the Columns.Add calls in GetTableSchema: 0 is the key, 1 is Ano, and so on up to 26
    ''' for DeletedBy. Adding a column in the middle of GetTableSchema would shift every later
    ''' index.
    ''' </summary>
    Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Example: Ano was the second column added, so it sits at index 1.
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
    ''' DataCabimento was added sixth, after four integer columns and the key, hence index 5.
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

    Public Shared ReadOnly Property NumAlteracaoOrcamentalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' NExp, the first text column, follows the eleven integer and date columns at indexes 0 to 10,
    ''' so it is index 11.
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
    ''' Index 17 is the text-typed DataFatura, not a DateTime column.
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
    ''' Indexes 21 to 26 are the audit pairs, in the order CreatedOn, CreatedBy, ModifiedOn,
    ''' ModifiedBy, DeletedOn, DeletedBy.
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
    ''' Index 26 is the last column added, so the collection holds 27 entries in all.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Column-name constants used as keys for GetColumnValue and SetColumnValue in every property
    ''' above. Each string must equal the ColumnName given in GetTableSchema, or the property would
    ''' look up a column the schema does not define.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one instance member; x meets that
        ''' rule, while all the names below are Shared and need no instance.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' The fields are Shared, so callers write Columns.Ano without creating the structure, for
        ''' example when passing a column name to the constructor that takes a column name and
        ''' value.
        ''' </summary>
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

End Class
End Namespace
