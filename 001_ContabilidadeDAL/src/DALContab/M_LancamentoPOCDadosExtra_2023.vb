' Maps one database table onto an object through the SubSonic ActiveRecord base class, so rows can
' be loaded, edited and saved as typed properties. On first use, a shared table schema is built
' once and registered with the "SubSonicProviderContabilidade" provider, and every constructor,
' query and column accessor depends on it. The properties read and write column values by name
' through the Columns structure. Nullable numeric and date columns each come in pairs: a value
' property that turns null into a fixed default, and a HasValue property that tests, clears or
' fills the null. The shared Insert and Update methods build a fresh instance from a full argument
' list and save it under the current user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_LancamentoPOCDadosExtra_2023 table.
    ''' </summary>
    <Serializable()> _
    Public Class M_LancamentoPOCDadosExtra_2023
        Inherits ActiveRecord(Of M_LancamentoPOCDadosExtra_2023)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an empty record meant for insertion. The schema must exist before defaults are
        ''' applied or the row is marked new, so SetSQLProps always runs first.
        ''' </summary>
        Public Sub New()
            ' The column definitions must be built and registered before any column value is
            ' touched, because GetColumnValue and SetColumnValue look columns up by name in that
            ' schema.
            SetSQLProps()
            InitSetDefaults()
            ' Marking the instance as new makes a later Save issue an insert rather than an
            ' update.
            MarkNew()
        End Sub

        ''' <summary>
        ''' Creates a record for insertion and lets the caller choose whether defaults come from the
        ''' database column settings through ForceDefaults.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            ' When the flag is False, neither ForceDefaults nor SetDefaults runs. Unlike the
            ' parameterless constructor, the instance then starts with no defaults applied.
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            ' Whichever way defaults were handled, the instance is still flagged as new, so Save
            ' inserts it.
            MarkNew()
        End Sub

        ''' <summary>
        ''' Gives the constructors that call it a single place where defaults are applied. It
        ''' delegates straight to the base class SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key value. Defaults are applied first, so they are in
        ''' place before the load fills the columns from the row.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            ' MarkNew is not called here, so whether the instance counts as new or existing after
            ' this constructor is left to what LoadByKey finds.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row where the named column equals the given value. The column name should be one
        ''' of the Columns structure strings so it matches a schema column.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            ' The load follows the same order as the key constructor: schema, then defaults, then
            ' loading by parameter.
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared entry point that every constructor and the Schema property use to make sure the
        ''' table definition exists. After the first call, later calls do nothing, because
        ''' GetTableSchema checks whether the schema is already initialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Lazily exposes the shared table schema. CreateQuery and every typed column accessor
        ''' below read it, so they work even if no instance has been constructed yet.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' If no instance or earlier call has built the schema yet, it is built now, so
                ' callers never receive Nothing from this property.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the in-memory description of the table once per type: its name, its "dbo" owner
        ''' and 27 columns. It stores the result in the shared BaseSchema and also adds it to the
        ''' named provider so queries can resolve it by table name.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' Without this guard, each construction would rebuild the column list and add the
            ' schema to the provider again.
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOCDadosExtra_2023", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Columns are added in a fixed order. The typed column accessors at the end of the
                ' class fetch columns by index, so inserting, removing or reordering an Add call
                ' shifts every index after it.
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                ' Generated queries qualify the table with this schema owner.
                tblSchema.SchemaName = "dbo"
                'columns

                Dim colvarPKLancamentoPocdadosExtra As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' The only primary key column. Because it is auto-increment and not nullable,
                ' Insert leaves it unset and the database supplies it, while Update must set it to
                ' identify the row.
                colvarPKLancamentoPocdadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
                colvarPKLancamentoPocdadosExtra.DataType = DbType.Int32
                colvarPKLancamentoPocdadosExtra.MaxLength = 0
                ' Auto-increment tells SubSonic to leave this column out of inserted values and
                ' take the generated key from the database instead.
                colvarPKLancamentoPocdadosExtra.AutoIncrement = True
                colvarPKLancamentoPocdadosExtra.IsNullable = False
                colvarPKLancamentoPocdadosExtra.IsPrimaryKey = True
                colvarPKLancamentoPocdadosExtra.IsForeignKey = False
                colvarPKLancamentoPocdadosExtra.IsReadOnly = False
                tblSchema.Columns.Add(colvarPKLancamentoPocdadosExtra)

                ' A nullable integer column, the first of several handled by the
                ' value-plus-HasValue property pair pattern further down. MaxLength 0 is used for
                ' every non-text column here.
                Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAno.ColumnName = "Ano"
                colvarAno.DataType = DbType.Int32
                colvarAno.MaxLength = 0
                colvarAno.AutoIncrement = False
                colvarAno.IsNullable = True
                colvarAno.IsPrimaryKey = False
                colvarAno.IsForeignKey = False
                colvarAno.IsReadOnly = False
                tblSchema.Columns.Add(colvarAno)

                ' Although it is an integer reference by name, this column is declared with
                ' IsForeignKey False, so the schema records no relation for it and it is treated
                ' like any other nullable integer.
                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEscola)

                ' A nullable integer column. Its property returns 0 when the stored value is null.
                Dim colvarNumeroLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
                colvarNumeroLancamentoPOC.DataType = DbType.Int32
                colvarNumeroLancamentoPOC.MaxLength = 0
                colvarNumeroLancamentoPOC.AutoIncrement = False
                colvarNumeroLancamentoPOC.IsNullable = True
                colvarNumeroLancamentoPOC.IsPrimaryKey = False
                colvarNumeroLancamentoPOC.IsForeignKey = False
                colvarNumeroLancamentoPOC.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumeroLancamentoPOC)

                ' A nullable integer column. Its property returns 0 when the stored value is null.
                Dim colvarNumeroCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumeroCabimento.ColumnName = "NumeroCabimento"
                colvarNumeroCabimento.DataType = DbType.Int32
                colvarNumeroCabimento.MaxLength = 0
                colvarNumeroCabimento.AutoIncrement = False
                colvarNumeroCabimento.IsNullable = True
                colvarNumeroCabimento.IsPrimaryKey = False
                colvarNumeroCabimento.IsForeignKey = False
                colvarNumeroCabimento.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumeroCabimento)

                ' A nullable DateTime column. Its property substitutes 1 January 1900 for null
                ' rather than DateTime.MinValue.
                Dim colvarDataCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataCabimento.ColumnName = "DataCabimento"
                colvarDataCabimento.DataType = DbType.DateTime
                colvarDataCabimento.MaxLength = 0
                colvarDataCabimento.AutoIncrement = False
                colvarDataCabimento.IsNullable = True
                colvarDataCabimento.IsPrimaryKey = False
                colvarDataCabimento.IsForeignKey = False
                colvarDataCabimento.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataCabimento)

                ' A nullable integer column. Its property returns 0 when the stored value is null.
                Dim colvarNumeroAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
                colvarNumeroAutorizacao.DataType = DbType.Int32
                colvarNumeroAutorizacao.MaxLength = 0
                colvarNumeroAutorizacao.AutoIncrement = False
                colvarNumeroAutorizacao.IsNullable = True
                colvarNumeroAutorizacao.IsPrimaryKey = False
                colvarNumeroAutorizacao.IsForeignKey = False
                colvarNumeroAutorizacao.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumeroAutorizacao)

                ' A nullable DateTime column. Its property returns 1 January 1900 for null.
                Dim colvarDataAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataAutorizacao.ColumnName = "DataAutorizacao"
                colvarDataAutorizacao.DataType = DbType.DateTime
                colvarDataAutorizacao.MaxLength = 0
                colvarDataAutorizacao.AutoIncrement = False
                colvarDataAutorizacao.IsNullable = True
                colvarDataAutorizacao.IsPrimaryKey = False
                colvarDataAutorizacao.IsForeignKey = False
                colvarDataAutorizacao.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataAutorizacao)

                ' A nullable integer column. Its property returns 0 when the stored value is null.
                Dim colvarNumeroCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
                colvarNumeroCompromisso.DataType = DbType.Int32
                colvarNumeroCompromisso.MaxLength = 0
                colvarNumeroCompromisso.AutoIncrement = False
                colvarNumeroCompromisso.IsNullable = True
                colvarNumeroCompromisso.IsPrimaryKey = False
                colvarNumeroCompromisso.IsForeignKey = False
                colvarNumeroCompromisso.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumeroCompromisso)

                ' A nullable DateTime column. Its property returns 1 January 1900 for null.
                Dim colvarDataCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataCompromisso.ColumnName = "DataCompromisso"
                colvarDataCompromisso.DataType = DbType.DateTime
                colvarDataCompromisso.MaxLength = 0
                colvarDataCompromisso.AutoIncrement = False
                colvarDataCompromisso.IsNullable = True
                colvarDataCompromisso.IsPrimaryKey = False
                colvarDataCompromisso.IsForeignKey = False
                colvarDataCompromisso.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataCompromisso)

                ' A nullable integer column. Its property returns 0 when the stored value is null.
                Dim colvarNumAlteracaoOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
                colvarNumAlteracaoOrcamental.DataType = DbType.Int32
                colvarNumAlteracaoOrcamental.MaxLength = 0
                colvarNumAlteracaoOrcamental.AutoIncrement = False
                colvarNumAlteracaoOrcamental.IsNullable = True
                colvarNumAlteracaoOrcamental.IsPrimaryKey = False
                colvarNumAlteracaoOrcamental.IsForeignKey = False
                colvarNumAlteracaoOrcamental.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumAlteracaoOrcamental)

                ' The first text column. AnsiString maps to non-Unicode character data, and
                ' MaxLength 50 is the declared width that SubSonic can check values against.
                Dim colvarNExp As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNExp.ColumnName = "NExp"
                colvarNExp.DataType = DbType.AnsiString
                colvarNExp.MaxLength = 50
                colvarNExp.AutoIncrement = False
                colvarNExp.IsNullable = True
                colvarNExp.IsPrimaryKey = False
                colvarNExp.IsForeignKey = False
                colvarNExp.IsReadOnly = False
                tblSchema.Columns.Add(colvarNExp)

                ' A nullable non-Unicode text column, 50 characters wide.
                Dim colvarNCab As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNCab.ColumnName = "NCab"
                colvarNCab.DataType = DbType.AnsiString
                colvarNCab.MaxLength = 50
                colvarNCab.AutoIncrement = False
                colvarNCab.IsNullable = True
                colvarNCab.IsPrimaryKey = False
                colvarNCab.IsForeignKey = False
                colvarNCab.IsReadOnly = False
                tblSchema.Columns.Add(colvarNCab)

                ' A nullable non-Unicode text column, 50 characters wide.
                Dim colvarNComp As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNComp.ColumnName = "NComp"
                colvarNComp.DataType = DbType.AnsiString
                colvarNComp.MaxLength = 50
                colvarNComp.AutoIncrement = False
                colvarNComp.IsNullable = True
                colvarNComp.IsPrimaryKey = False
                colvarNComp.IsForeignKey = False
                colvarNComp.IsReadOnly = False
                tblSchema.Columns.Add(colvarNComp)

                ' A nullable non-Unicode text column, 50 characters wide.
                Dim colvarNProc As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNProc.ColumnName = "NProc"
                colvarNProc.DataType = DbType.AnsiString
                colvarNProc.MaxLength = 50
                colvarNProc.AutoIncrement = False
                colvarNProc.IsNullable = True
                colvarNProc.IsPrimaryKey = False
                colvarNProc.IsForeignKey = False
                colvarNProc.IsReadOnly = False
                tblSchema.Columns.Add(colvarNProc)

                ' A nullable floating-point column mapped to Double. Its property returns 0 when
                ' the stored value is null.
                Dim colvarMntDoc As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarMntDoc.ColumnName = "MntDoc"
                colvarMntDoc.DataType = DbType.Double
                colvarMntDoc.MaxLength = 0
                colvarMntDoc.AutoIncrement = False
                colvarMntDoc.IsNullable = True
                colvarMntDoc.IsPrimaryKey = False
                colvarMntDoc.IsForeignKey = False
                colvarMntDoc.IsReadOnly = False
                tblSchema.Columns.Add(colvarMntDoc)

                ' A nullable non-Unicode text column, 50 characters wide.
                Dim colvarNFat As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNFat.ColumnName = "NFat"
                colvarNFat.DataType = DbType.AnsiString
                colvarNFat.MaxLength = 50
                colvarNFat.AutoIncrement = False
                colvarNFat.IsNullable = True
                colvarNFat.IsPrimaryKey = False
                colvarNFat.IsForeignKey = False
                colvarNFat.IsReadOnly = False
                tblSchema.Columns.Add(colvarNFat)

                ' Despite the date-like name, this column is declared as 50-character text. Its
                ' property is therefore a plain String, with no HasValue companion and no 1900
                ' default.
                Dim colvarDataFatura As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataFatura.ColumnName = "DataFatura"
                colvarDataFatura.DataType = DbType.AnsiString
                colvarDataFatura.MaxLength = 50
                colvarDataFatura.AutoIncrement = False
                colvarDataFatura.IsNullable = True
                colvarDataFatura.IsPrimaryKey = False
                colvarDataFatura.IsForeignKey = False
                colvarDataFatura.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataFatura)

                ' A nullable non-Unicode text column, 50 characters wide.
                Dim colvarNIFFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNIFFornecedor.ColumnName = "NIFFornecedor"
                colvarNIFFornecedor.DataType = DbType.AnsiString
                colvarNIFFornecedor.MaxLength = 50
                colvarNIFFornecedor.AutoIncrement = False
                colvarNIFFornecedor.IsNullable = True
                colvarNIFFornecedor.IsPrimaryKey = False
                colvarNIFFornecedor.IsForeignKey = False
                colvarNIFFornecedor.IsReadOnly = False
                tblSchema.Columns.Add(colvarNIFFornecedor)

                ' A nullable non-Unicode text column, 50 characters wide.
                Dim colvarNacionalidadeFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
                colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
                colvarNacionalidadeFornecedor.MaxLength = 50
                colvarNacionalidadeFornecedor.AutoIncrement = False
                colvarNacionalidadeFornecedor.IsNullable = True
                colvarNacionalidadeFornecedor.IsPrimaryKey = False
                colvarNacionalidadeFornecedor.IsForeignKey = False
                colvarNacionalidadeFornecedor.IsReadOnly = False
                tblSchema.Columns.Add(colvarNacionalidadeFornecedor)

                ' A nullable Double column. Like MntDoc, its property returns 0 for null.
                Dim colvarValorRDF As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValorRDF.ColumnName = "ValorRDF"
                colvarValorRDF.DataType = DbType.Double
                colvarValorRDF.MaxLength = 0
                colvarValorRDF.AutoIncrement = False
                colvarValorRDF.IsNullable = True
                colvarValorRDF.IsPrimaryKey = False
                colvarValorRDF.IsForeignKey = False
                colvarValorRDF.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorRDF)

                ' The first of six audit-style columns: three DateTime and three text, all
                ' nullable. Insert and Update take explicit arguments for each of them.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedOn)

                ' A text audit column, wider than the others at 250 characters.
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedBy)

                ' A nullable DateTime audit column. Its property returns 1 January 1900 for null.
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedOn)

                ' A 250-character text audit column.
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedBy)

                ' A nullable DateTime column. Its property returns 1 January 1900 for null.
                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarDeletedOn)

                ' The last column, at index 26. Any column added after it would need a new typed
                ' accessor at index 27.
                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before the provider registration. From this point the
                ' IsSchemaInitialized check passes, and the Schema property returns this same
                ' table object.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtra_2023", tblSchema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a new SubSonic Query bound to this table. Going through Schema means the table
        ''' definition is built first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' The key property has no HasValue companion because the column is not nullable.
        ''' XmlAttribute serializes it as an XML attribute with the column name.
        ''' </summary>
        <XmlAttribute("PK_LancamentoPOCDadosExtra")> _
        Public Property PK_LancamentoPOCDadosExtra() As Integer
            Get
                ' The value is read as a plain Integer, not Integer?, because the column is never
                ' null in the schema.
                Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOCDadosExtra)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
            End Set
        End Property

        ''' <summary>
        ''' The value half of the nullable pair. Reads and writes go through the base column store
        ''' by name, and null is reported as 0. When serialized to XML, a null and a real 0 both
        ''' appear as 0.
        ''' </summary>
        <XmlAttribute("Ano")> _
        Public Property Ano() As Integer
            Get
                ' The value is read as Integer? so a database null can be detected before it is
                ' unwrapped.
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
                ' A null is mapped to 0, so callers who need to tell null from a stored 0 must
                ' check AnoHasValue.
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Assigning through this setter always stores a non-null Integer. The only way to
                ' write null is to set AnoHasValue to False.
                SetColumnValue(Columns.Ano, value)
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps this helper out of serialization. Reading it reports whether the column
        ''' holds a non-null value, and writing it is the only way to null the column.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoHasValue() As Boolean
            Get
                ' Reading this property checks the nullable value directly, so it is True even
                ' when the stored value is 0.
                Return GetColumnValue(Of Integer?)(Columns.Ano).HasValue
            End Get
            Set(ByVal value As Boolean)
                ' The current value is read first so that setting True can tell whether there is
                ' anything to preserve.
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
                ' Setting False always clears the column to null, whatever it held.
                If (Not value) Then
                    SetColumnValue(Columns.Ano, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    ' Setting True only fills a null with 0. An existing value is left alone: if
                    ' Ano is 7 and HasValue is set True, it stays 7, but if it was null it becomes
                    ' 0.
                    SetColumnValue(Columns.Ano, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the same way as Ano: null reads as 0, and the setter always stores the
        ''' given integer.
        ''' </summary>
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' The value is read as Integer? so null can be mapped to 0 instead of failing on
                ' unwrap.
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting False clears FK_Escola to null. Setting True fills only a null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If (Not value) Then
                    ' Passing Nothing stores a database null for this column.
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    ' Only reached when the column was null, so a non-null value is never
                    ' overwritten.
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0. Use NumeroLancamentoPOCHasValue to tell null apart from a stored 0.
        ''' </summary>
        <XmlAttribute("NumeroLancamentoPOC")> _
        Public Property NumeroLancamentoPOC() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroLancamentoPOC, value)
            End Set
        End Property
        ''' <summary>
        ''' Works like the other HasValue helpers: False sets null, True changes the value only when
        ''' it was null, then setting it to 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroLancamentoPOCHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
                If (Not value) Then
                    SetColumnValue(Columns.NumeroLancamentoPOC, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.NumeroLancamentoPOC, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0. Setting a value always stores it as non-null.
        ''' </summary>
        <XmlAttribute("NumeroCabimento")> _
        Public Property NumeroCabimento() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroCabimento, value)
            End Set
        End Property
        ''' <summary>
        ''' False clears the column, and True fills only a null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroCabimentoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.NumeroCabimento).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
                If (Not value) Then
                    SetColumnValue(Columns.NumeroCabimento, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.NumeroCabimento, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date value property. A null column reads as 1 January 1900 rather than
        ''' DateTime.MinValue, so callers comparing against that date cannot tell a null from a real
        ''' 1900-01-01 value without the HasValue helper.
        ''' </summary>
        <XmlAttribute("DataCabimento")> _
        Public Property DataCabimento() As DateTime
            Get
                Dim result As DateTime
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
                If Not val.HasValue Then
                    ' This is the sentinel used for null here, and it is the same date the
                    ' HasValue setter writes when it fills a null.
                    result = New DateTime(1900, 1, 1)
                Else
                    result = val.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                ' Any DateTime passed here, including DateTime.MinValue, is stored as given. Null
                ' can only be set through DataCabimentoHasValue.
                SetColumnValue(Columns.DataCabimento, value)
            End Set
        End Property
        ''' <summary>
        ''' False nulls the date. True writes 1 January 1900 only if the date was null, so reading
        ''' DataCabimento afterwards gives the same date either way.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataCabimentoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataCabimento).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
                If (Not value) Then
                    SetColumnValue(Columns.DataCabimento, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    ' The fill value matches the getter's null sentinel, so turning HasValue on
                    ' leaves the value the getter reports unchanged.
                    SetColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0. Setting a value always stores it as non-null.
        ''' </summary>
        <XmlAttribute("NumeroAutorizacao")> _
        Public Property NumeroAutorizacao() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroAutorizacao, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroAutorizacaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
                If (Not value) Then
                    SetColumnValue(Columns.NumeroAutorizacao, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.NumeroAutorizacao, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date property with the 1900-01-01 null sentinel, the same as DataCabimento.
        ''' </summary>
        <XmlAttribute("DataAutorizacao")> _
        Public Property DataAutorizacao() As DateTime
            Get
                Dim result As DateTime
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
                If Not val.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = val.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataAutorizacao, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null date with 1 January 1900.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataAutorizacaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataAutorizacao).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
                If (Not value) Then
                    SetColumnValue(Columns.DataAutorizacao, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0. Setting a value always stores it as non-null.
        ''' </summary>
        <XmlAttribute("NumeroCompromisso")> _
        Public Property NumeroCompromisso() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroCompromisso, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroCompromissoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.NumeroCompromisso).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
                If (Not value) Then
                    SetColumnValue(Columns.NumeroCompromisso, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.NumeroCompromisso, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date property with the 1900-01-01 null sentinel.
        ''' </summary>
        <XmlAttribute("DataCompromisso")> _
        Public Property DataCompromisso() As DateTime
            Get
                Dim result As DateTime
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
                If Not val.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = val.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataCompromisso, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null date with 1 January 1900.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataCompromissoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataCompromisso).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
                If (Not value) Then
                    SetColumnValue(Columns.DataCompromisso, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.DataCompromisso, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0. Setting a value always stores it as non-null.
        ''' </summary>
        <XmlAttribute("NumAlteracaoOrcamental")> _
        Public Property NumAlteracaoOrcamental() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumAlteracaoOrcamental, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumAlteracaoOrcamentalHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
                If (Not value) Then
                    SetColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.NumAlteracaoOrcamental, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text properties pass the stored value straight through, with no default substituted for
        ''' null and no HasValue companion, unlike the numeric and date properties.
        ''' </summary>
        <XmlAttribute("NExp")> _
        Public Property NExp() As String
            Get
                Return GetColumnValue(Of String)(Columns.NExp)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NExp, value)
            End Set
        End Property

        ''' <summary>
        ''' Text pass-through. The schema declares this column 50 characters wide.
        ''' </summary>
        <XmlAttribute("NCab")> _
        Public Property NCab() As String
            Get
                Return GetColumnValue(Of String)(Columns.NCab)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NCab, value)
            End Set
        End Property

        ''' <summary>
        ''' Text pass-through. The schema declares this column 50 characters wide.
        ''' </summary>
        <XmlAttribute("NComp")> _
        Public Property NComp() As String
            Get
                Return GetColumnValue(Of String)(Columns.NComp)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NComp, value)
            End Set
        End Property

        ''' <summary>
        ''' Text pass-through. The schema declares this column 50 characters wide.
        ''' </summary>
        <XmlAttribute("NProc")> _
        Public Property NProc() As String
            Get
                Return GetColumnValue(Of String)(Columns.NProc)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NProc, value)
            End Set
        End Property

        ''' <summary>
        ''' Double value property. A null reads as 0, so a missing amount and a zero amount look the
        ''' same unless MntDocHasValue is checked.
        ''' </summary>
        <XmlAttribute("MntDoc")> _
        Public Property MntDoc() As Double
            Get
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.MntDoc, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null. True fills only a null with 0, and an amount such as 12.5 is kept as
        ''' is.
        ''' </summary>
        <XmlIgnore()> _
        Public Property MntDocHasValue() As Boolean
            Get
                Return GetColumnValue(Of Double?)(Columns.MntDoc).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
                If (Not value) Then
                    SetColumnValue(Columns.MntDoc, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.MntDoc, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text pass-through, 50 characters wide in the schema.
        ''' </summary>
        <XmlAttribute("NFat")> _
        Public Property NFat() As String
            Get
                Return GetColumnValue(Of String)(Columns.NFat)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NFat, value)
            End Set
        End Property

        ''' <summary>
        ''' Although dates elsewhere in the class are DateTime, this one is exchanged as a String
        ''' exactly as stored, with no parsing or null default.
        ''' </summary>
        <XmlAttribute("DataFatura")> _
        Public Property DataFatura() As String
            Get
                Return GetColumnValue(Of String)(Columns.DataFatura)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DataFatura, value)
            End Set
        End Property

        ''' <summary>
        ''' Text pass-through, 50 characters wide in the schema.
        ''' </summary>
        <XmlAttribute("NIFFornecedor")> _
        Public Property NIFFornecedor() As String
            Get
                Return GetColumnValue(Of String)(Columns.NIFFornecedor)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NIFFornecedor, value)
            End Set
        End Property

        ''' <summary>
        ''' Text pass-through, 50 characters wide in the schema.
        ''' </summary>
        <XmlAttribute("NacionalidadeFornecedor")> _
        Public Property NacionalidadeFornecedor() As String
            Get
                Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NacionalidadeFornecedor, value)
            End Set
        End Property

        ''' <summary>
        ''' Double value property. A null reads as 0.
        ''' </summary>
        <XmlAttribute("ValorRDF")> _
        Public Property ValorRDF() As Double
            Get
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorRDF, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorRDFHasValue() As Boolean
            Get
                Return GetColumnValue(Of Double?)(Columns.ValorRDF).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
                If (Not value) Then
                    SetColumnValue(Columns.ValorRDF, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.ValorRDF, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Audit date property with the 1900-01-01 null sentinel. Insert and Update always assign
        ''' it from their arguments, so through those methods it is never left null.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim result As DateTime
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not val.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = val.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null with 1 January 1900.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If (Not value) Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text audit column, 250 characters wide, with no null substitution.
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
        ''' Audit date property with the 1900-01-01 null sentinel.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim result As DateTime
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not val.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = val.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' False sets null, and True fills only a null with 1 January 1900.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If (Not value) Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text audit column, 250 characters wide.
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
        ''' Date property with the 1900-01-01 null sentinel. Because Insert and Update take a
        ''' DateTime argument, they always store a date here, never null.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim result As DateTime
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not val.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = val.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' The only way to return this column to null after it has been set. False clears it, and
        ''' True fills a null with 1 January 1900.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If (Not value) Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf (value And (Not val.HasValue)) Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text column, 250 characters wide, passed through without null substitution.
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


#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings. The properties use them as lookup keys, and
        ''' LoadByParam callers can use them too. Each string must equal the ColumnName given in
        ''' GetTableSchema, or reads and writes will not find the column.
        ''' </summary>
        Public Structure Columns

            Dim x As Integer
            ''' <summary>
            ''' Used by the key property and by any code that filters on the primary key.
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


#Region "Methods"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(varAno As Integer, varFK_Escola As Integer, varNumeroLancamentoPOC As Integer, varNumeroCabimento As Integer, varDataCabimento As DateTime, varNumeroAutorizacao As Integer, varDataAutorizacao As DateTime, varNumeroCompromisso As Integer, varDataCompromisso As DateTime, varNumAlteracaoOrcamental As Integer, varNExp As String, varNCab As String, varNComp As String, varNProc As String, varMntDoc As Double, varNFat As String, varDataFatura As String, varNIFFornecedor As String, varNacionalidadeFornecedor As String, varValorRDF As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' Builds a new record from the full argument list and saves it as an insert. The
            ' parameterless constructor has already marked the item as new, and the key is left to
            ' the database's auto-increment.
            Dim item As New M_LancamentoPOCDadosExtra_2023()

            ' Assigning through the typed setters stores every numeric and date argument as
            ' non-null. A caller passing 0 gets a stored 0, not a null.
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

            ' String arguments are stored as passed, so a Nothing string stays whatever the base
            ' column store makes of it, with no conversion here.
            item.NExp = varNExp

            item.NCab = varNCab

            item.NComp = varNComp

            item.NProc = varNProc

            item.MntDoc = varMntDoc

            item.NFat = varNFat

            ' The text date is saved unchanged, with no format check at this point.
            item.DataFatura = varDataFatura

            item.NIFFornecedor = varNIFFornecedor

            item.NacionalidadeFornecedor = varNacionalidadeFornecedor

            item.ValorRDF = varValorRDF

            ' The audit columns come from the caller's arguments, not from the clock.
            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Chooses the user name handed to Save. Inside a web request it comes from the
            ' request's user, and anywhere else from the current thread's principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                ' In a web request, the authenticated user's identity name is passed to Save.
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                ' Outside a web request, such as in a service or a test, the thread principal
                ' supplies the name instead.
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(varPK_LancamentoPOCDadosExtra As Integer, varAno As Integer, varFK_Escola As Integer, varNumeroLancamentoPOC As Integer, varNumeroCabimento As Integer, varDataCabimento As DateTime, varNumeroAutorizacao As Integer, varDataAutorizacao As DateTime, varNumeroCompromisso As Integer, varDataCompromisso As DateTime, varNumAlteracaoOrcamental As Integer, varNExp As String, varNCab As String, varNComp As String, varNProc As String, varMntDoc As Double, varNFat As String, varDataFatura As String, varNIFFornecedor As String, varNacionalidadeFornecedor As String, varValorRDF As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' Overwrites an existing row identified by the key argument. No existing data is read
            ' first, and every column is assigned from the arguments, so callers must pass the
            ' full current values, including the audit columns, or the stored ones are replaced.
            Dim item As New M_LancamentoPOCDadosExtra_2023()

            ' The key decides which row the update targets. A key that matches no row means
            ' nothing is changed.
            item.PK_LancamentoPOCDadosExtra = varPK_LancamentoPOCDadosExtra

            ' As in Insert, numeric and date arguments are always written as non-null values.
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

            ' The creation audit values are overwritten as well, so pass the original ones to keep
            ' them.
            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew after the parameterless constructor marked the item new makes Save
            ' issue an update keyed on the primary key instead of an insert.
            item.IsNew = False

            ' The user name is resolved the same way as in Insert: the web request's user if there
            ' is one, otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Typed column accessors return schema columns by position, not by name. Index 0 is the
        ''' first column added in GetTableSchema, so these indexes stay correct only while that Add
        ''' order is unchanged.
        ''' </summary>
        Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
            Get
                ' Going through Schema builds the table definition if needed before indexing into
                ' it.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
            Get
                ' Position 1 in the Add order.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                ' Position 2 in the Add order.
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroLancamentoPOCColumn() As TableSchema.TableColumn
            Get
                ' Position 3 in the Add order.
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
            Get
                ' Position 5, the first DateTime column.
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

        Public Shared ReadOnly Property NExpColumn() As TableSchema.TableColumn
            Get
                ' Position 11, the first text column.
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
                ' Position 15, the first Double column.
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property NFatColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
            Get
                ' Position 17, the text-typed date column.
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
                ' Position 20, the second Double column.
                Return Schema.Columns(20)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Position 21, where the six audit-style columns begin.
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

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' The highest valid index, 26, for the 27 columns built in GetTableSchema. An
                ' index past it would be outside the collection.
                Return Schema.Columns(26)
            End Get
        End Property

#End Region

    End Class

End Namespace
