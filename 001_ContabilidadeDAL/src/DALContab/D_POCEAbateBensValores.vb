Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Security

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_POCEAbateBensValores table.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCEAbateBensValores
        Inherits ActiveRecord(Of D_POCEAbateBensValores)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' New unsaved record with the code defaults applied. It is marked new, so Save inserts it.
        ''' </summary>
        Public Sub New()
            ' The schema has to exist before defaults are set or a row is loaded, since both read
            ' its columns. The same ordering holds in every constructor.
            SetSQLProps()
            ' Goes through the private InitSetDefaults wrapper, the same route the key and column
            ' constructors take. The Boolean constructor is the only one that skips it.
            InitSetDefaults()
            ' No row is read in this constructor, so the identity key holds no value until an
            ' insert has the database assign one.
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults is applied. When it is False, no
        ''' defaults are set at all, unlike the parameterless constructor. Either way the record is
        ''' marked new, so Save inserts.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            ' The Boolean constructor differs from the parameterless one only here. It calls
            ' ForceDefaults in place of InitSetDefaults.
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Private wrapper over the inherited SetDefaults. The parameterless, key and column
        ''' constructors call it. The Boolean constructor does not.
        ''' </summary>
        Private Sub InitSetDefaults()
            ' Delegates straight to the base record. No column value is assigned by this class's
            ' own code at this point.
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key equals keyID. Defaults are set first and then replaced
        ''' by whatever the load reads.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            ' Runs before the load because the load needs the column list to find the key column
            ' and map the result onto it.
            SetSQLProps()
            InitSetDefaults()
            ' The schema's only IsPrimaryKey column is PK_POCEAbateBensValores, at index 0, so
            ' that is the column a key load matches. keyID is typed Object, so nothing here checks
            ' that it is an Integer.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by one column and value instead of the key. The column name should be one of the
        ''' names in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            ' Same ordering as the other constructors: schema, then defaults, then the load that
            ' overwrites them.
            SetSQLProps()
            InitSetDefaults()
            ' columnName is compared with the names registered in GetTableSchema, and the Columns
            ' structure holds exactly those strings. For example, New
            ' D_POCEAbateBensValores(Columns.CodAbate, "X1") loads by CodAbate instead of by the
            ' key.
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared, so the Schema property and CreateQuery can build the schema without an instance.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            ' GetTableSchema is called only from here. Its IsSchemaInitialized guard turns every
            ' call after the first into a no-op, so constructors can call this freely.
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Built on first access, so static callers such as CreateQuery and the typed column
        ''' properties work before any instance exists.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema stays Nothing until GetTableSchema has added all 39 columns and
                ' assigned the finished table.
                If BaseSchema Is Nothing Then
                    ' Builds and registers the schema on first use. Later reads skip straight to
                    ' the return.
                    SetSQLProps()
                End If
                ' Every instance and every static accessor in the class shares this single table
                ' object.
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Runs only through SetSQLProps, from the constructors or from the Schema property.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' Skipped once the schema is initialized, so the column list is built once and then
            ' reused through BaseSchema. The order of the Add calls below fixes each column's
            ' index, and the typed column properties read those indexes directly, from
            ' Schema.Columns(0) to Schema.Columns(38). Adding a column anywhere but the end, or
            ' reordering them, shifts every later index. The provider name must match a SubSonic
            ' provider in the configuration, and the same name is used again when the schema is
            ' registered with the provider.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEAbateBensValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' A fresh collection; the Add calls below fill it in index order.
                schema.Columns = New TableSchema.TableColumnCollection()
                ' Every column created below receives this schema object in its constructor, so
                ' each column is tied to the dbo table.
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_POCEAbateBensValores As New TableSchema.TableColumn(schema)
                ' Each ColumnName string here must match the corresponding entry in the Columns
                ' structure. The properties look columns up by those strings.
                colvarPK_POCEAbateBensValores.ColumnName = "PK_POCEAbateBensValores"
                colvarPK_POCEAbateBensValores.DataType = DbType.Int32
                ' A MaxLength of 0 is used for every fixed-size type in this table: Int32, Double
                ' and DateTime. Only the AnsiString columns carry a positive length.
                colvarPK_POCEAbateBensValores.MaxLength = 0
                ' Identity column. The database assigns the value on insert, so Insert leaves it
                ' unset and Update needs it to locate the row.
                colvarPK_POCEAbateBensValores.AutoIncrement = True
                ' The key is the only column declared with IsNullable False. The other 38 all
                ' accept NULL.
                colvarPK_POCEAbateBensValores.IsNullable = False
                colvarPK_POCEAbateBensValores.IsPrimaryKey = True
                ' IsForeignKey is False on every column, Fk_AbateBens and FkInventario included,
                ' so this schema declares no link to any other table.
                colvarPK_POCEAbateBensValores.IsForeignKey = False
                ' IsReadOnly is False on all 39 columns, so the schema marks each one, the
                ' identity included, as writable.
                colvarPK_POCEAbateBensValores.IsReadOnly = False
                ' First Add, so this column takes index 0, the one PK_POCEAbateBensValoresColumn
                ' returns.
                schema.Columns.Add(colvarPK_POCEAbateBensValores)

                Dim colvarFk_AbateBens As New TableSchema.TableColumn(schema)
                colvarFk_AbateBens.ColumnName = "Fk_AbateBens"
                ' Int32 matches the Integer property type below, so values outside the Int32 range
                ' cannot reach this column through the class.
                colvarFk_AbateBens.DataType = DbType.Int32
                colvarFk_AbateBens.MaxLength = 0
                colvarFk_AbateBens.AutoIncrement = False
                ' Nullable in the table, but the Integer property reads NULL as 0.
                ' Fk_AbateBensHasValue tells the two apart.
                colvarFk_AbateBens.IsNullable = True
                colvarFk_AbateBens.IsPrimaryKey = False
                colvarFk_AbateBens.IsForeignKey = False
                colvarFk_AbateBens.IsReadOnly = False
                ' Second Add, index 1, returned by Fk_AbateBensColumn.
                schema.Columns.Add(colvarFk_AbateBens)

                Dim colvarClPatrimonial As New TableSchema.TableColumn(schema)
                colvarClPatrimonial.ColumnName = "ClPatrimonial"
                ' AnsiString maps to non-Unicode varchar, and MaxLength counts characters, so this
                ' holds at most 100.
                colvarClPatrimonial.DataType = DbType.AnsiString
                colvarClPatrimonial.MaxLength = 100
                colvarClPatrimonial.AutoIncrement = False
                colvarClPatrimonial.IsNullable = True
                colvarClPatrimonial.IsPrimaryKey = False
                colvarClPatrimonial.IsForeignKey = False
                colvarClPatrimonial.IsReadOnly = False
                ' Index 2, read by ClPatrimonialColumn.
                schema.Columns.Add(colvarClPatrimonial)

                Dim colvarValorAq As New TableSchema.TableColumn(schema)
                colvarValorAq.ColumnName = "ValorAq"
                ' Stored as a double-precision float. The property reads NULL as 0.
                colvarValorAq.DataType = DbType.Double
                colvarValorAq.MaxLength = 0
                colvarValorAq.AutoIncrement = False
                colvarValorAq.IsNullable = True
                colvarValorAq.IsPrimaryKey = False
                colvarValorAq.IsForeignKey = False
                colvarValorAq.IsReadOnly = False
                ' Index 3, read by ValorAqColumn.
                schema.Columns.Add(colvarValorAq)

                Dim colvarContaAmort As New TableSchema.TableColumn(schema)
                colvarContaAmort.ColumnName = "ContaAmort"
                ' Same AnsiString type and 100-character width as ClPatrimonial, CentroCustos and
                ' ContaSNC.
                colvarContaAmort.DataType = DbType.AnsiString
                colvarContaAmort.MaxLength = 100
                colvarContaAmort.AutoIncrement = False
                colvarContaAmort.IsNullable = True
                colvarContaAmort.IsPrimaryKey = False
                colvarContaAmort.IsForeignKey = False
                colvarContaAmort.IsReadOnly = False
                ' Index 4, read by ContaAmortColumn.
                schema.Columns.Add(colvarContaAmort)

                Dim colvarValorLiquido As New TableSchema.TableColumn(schema)
                colvarValorLiquido.ColumnName = "ValorLiquido"
                ' Double, as for ValorAq. Binary floating point stores decimal amounts such as 0.1
                ' only approximately, so sums of these values can differ slightly from exact
                ' decimal totals.
                colvarValorLiquido.DataType = DbType.Double
                colvarValorLiquido.MaxLength = 0
                colvarValorLiquido.AutoIncrement = False
                colvarValorLiquido.IsNullable = True
                colvarValorLiquido.IsPrimaryKey = False
                colvarValorLiquido.IsForeignKey = False
                colvarValorLiquido.IsReadOnly = False
                ' Index 5, read by ValorLiquidoColumn.
                schema.Columns.Add(colvarValorLiquido)

                Dim colvarClasse6 As New TableSchema.TableColumn(schema)
                colvarClasse6.ColumnName = "Classe6"
                colvarClasse6.DataType = DbType.AnsiString
                ' At most 50 characters, half the width of the other account columns.
                colvarClasse6.MaxLength = 50
                colvarClasse6.AutoIncrement = False
                colvarClasse6.IsNullable = True
                colvarClasse6.IsPrimaryKey = False
                colvarClasse6.IsForeignKey = False
                colvarClasse6.IsReadOnly = False
                ' Index 6, read by Classe6Column.
                schema.Columns.Add(colvarClasse6)

                Dim colvarCentroCustos As New TableSchema.TableColumn(schema)
                colvarCentroCustos.ColumnName = "CentroCustos"
                colvarCentroCustos.DataType = DbType.AnsiString
                colvarCentroCustos.MaxLength = 100
                colvarCentroCustos.AutoIncrement = False
                colvarCentroCustos.IsNullable = True
                colvarCentroCustos.IsPrimaryKey = False
                colvarCentroCustos.IsForeignKey = False
                colvarCentroCustos.IsReadOnly = False
                ' Index 7, read by CentroCustosColumn.
                schema.Columns.Add(colvarCentroCustos)

                Dim colvarNumAlunos As New TableSchema.TableColumn(schema)
                colvarNumAlunos.ColumnName = "NumAlunos"
                ' Int32 like the key. The NumAlunos property below reads NULL as 0.
                colvarNumAlunos.DataType = DbType.Int32
                colvarNumAlunos.MaxLength = 0
                colvarNumAlunos.AutoIncrement = False
                colvarNumAlunos.IsNullable = True
                colvarNumAlunos.IsPrimaryKey = False
                colvarNumAlunos.IsForeignKey = False
                colvarNumAlunos.IsReadOnly = False
                ' Index 8, read by NumAlunosColumn.
                schema.Columns.Add(colvarNumAlunos)

                Dim colvarFkInventario As New TableSchema.TableColumn(schema)
                colvarFkInventario.ColumnName = "FkInventario"
                colvarFkInventario.DataType = DbType.Int32
                colvarFkInventario.MaxLength = 0
                colvarFkInventario.AutoIncrement = False
                colvarFkInventario.IsNullable = True
                colvarFkInventario.IsPrimaryKey = False
                colvarFkInventario.IsForeignKey = False
                colvarFkInventario.IsReadOnly = False
                ' Index 9, read by FkInventarioColumn.
                schema.Columns.Add(colvarFkInventario)

                Dim colvarNumInventario As New TableSchema.TableColumn(schema)
                colvarNumInventario.ColumnName = "NumInventario"
                colvarNumInventario.DataType = DbType.Int32
                colvarNumInventario.MaxLength = 0
                colvarNumInventario.AutoIncrement = False
                colvarNumInventario.IsNullable = True
                colvarNumInventario.IsPrimaryKey = False
                colvarNumInventario.IsForeignKey = False
                colvarNumInventario.IsReadOnly = False
                ' Index 10, read by NumInventarioColumn.
                schema.Columns.Add(colvarNumInventario)

                Dim colvarPercentagem As New TableSchema.TableColumn(schema)
                colvarPercentagem.ColumnName = "Percentagem"
                ' Double like the money columns. Neither the schema nor the setter limits the
                ' range, so negative values and values above 100 are accepted here.
                colvarPercentagem.DataType = DbType.Double
                colvarPercentagem.MaxLength = 0
                colvarPercentagem.AutoIncrement = False
                colvarPercentagem.IsNullable = True
                colvarPercentagem.IsPrimaryKey = False
                colvarPercentagem.IsForeignKey = False
                colvarPercentagem.IsReadOnly = False
                ' Index 11, read by PercentagemColumn.
                schema.Columns.Add(colvarPercentagem)

                Dim colvarCodAbate As New TableSchema.TableColumn(schema)
                colvarCodAbate.ColumnName = "CodAbate"
                colvarCodAbate.DataType = DbType.AnsiString
                ' At most 5 characters.
                colvarCodAbate.MaxLength = 5
                colvarCodAbate.AutoIncrement = False
                colvarCodAbate.IsNullable = True
                colvarCodAbate.IsPrimaryKey = False
                colvarCodAbate.IsForeignKey = False
                colvarCodAbate.IsReadOnly = False
                ' Index 12, read by CodAbateColumn.
                schema.Columns.Add(colvarCodAbate)

                Dim colvarDescricaoCodAbate As New TableSchema.TableColumn(schema)
                colvarDescricaoCodAbate.ColumnName = "DescricaoCodAbate"
                colvarDescricaoCodAbate.DataType = DbType.AnsiString
                ' At most 255 characters.
                colvarDescricaoCodAbate.MaxLength = 255
                colvarDescricaoCodAbate.AutoIncrement = False
                colvarDescricaoCodAbate.IsNullable = True
                colvarDescricaoCodAbate.IsPrimaryKey = False
                colvarDescricaoCodAbate.IsForeignKey = False
                colvarDescricaoCodAbate.IsReadOnly = False
                ' Index 13, read by DescricaoCodAbateColumn.
                schema.Columns.Add(colvarDescricaoCodAbate)

                Dim colvarAmortAnoAnterior As New TableSchema.TableColumn(schema)
                colvarAmortAnoAnterior.ColumnName = "AmortAnoAnterior"
                ' Double. The property maps NULL to 0.0, and AmortAnoAnteriorHasValue tells the
                ' two apart.
                colvarAmortAnoAnterior.DataType = DbType.Double
                colvarAmortAnoAnterior.MaxLength = 0
                colvarAmortAnoAnterior.AutoIncrement = False
                colvarAmortAnoAnterior.IsNullable = True
                colvarAmortAnoAnterior.IsPrimaryKey = False
                colvarAmortAnoAnterior.IsForeignKey = False
                colvarAmortAnoAnterior.IsReadOnly = False
                ' Index 14, read by AmortAnoAnteriorColumn.
                schema.Columns.Add(colvarAmortAnoAnterior)

                Dim colvarAmortMesAnterior As New TableSchema.TableColumn(schema)
                colvarAmortMesAnterior.ColumnName = "AmortMesAnterior"
                colvarAmortMesAnterior.DataType = DbType.Double
                colvarAmortMesAnterior.MaxLength = 0
                colvarAmortMesAnterior.AutoIncrement = False
                colvarAmortMesAnterior.IsNullable = True
                colvarAmortMesAnterior.IsPrimaryKey = False
                colvarAmortMesAnterior.IsForeignKey = False
                colvarAmortMesAnterior.IsReadOnly = False
                ' Index 15, read by AmortMesAnteriorColumn.
                schema.Columns.Add(colvarAmortMesAnterior)

                Dim colvarCodNivel1 As New TableSchema.TableColumn(schema)
                colvarCodNivel1.ColumnName = "CodNivel1"
                colvarCodNivel1.DataType = DbType.AnsiString
                ' Each of the five CodNivel columns holds at most 20 characters, while the
                ' matching Nivel columns hold up to 150.
                colvarCodNivel1.MaxLength = 20
                colvarCodNivel1.AutoIncrement = False
                colvarCodNivel1.IsNullable = True
                colvarCodNivel1.IsPrimaryKey = False
                colvarCodNivel1.IsForeignKey = False
                colvarCodNivel1.IsReadOnly = False
                ' Index 16, read by CodNivel1Column. CodNivel2 to CodNivel5 follow at 17 to 20.
                schema.Columns.Add(colvarCodNivel1)

                Dim colvarCodNivel2 As New TableSchema.TableColumn(schema)
                colvarCodNivel2.ColumnName = "CodNivel2"
                colvarCodNivel2.DataType = DbType.AnsiString
                colvarCodNivel2.MaxLength = 20
                colvarCodNivel2.AutoIncrement = False
                colvarCodNivel2.IsNullable = True
                colvarCodNivel2.IsPrimaryKey = False
                colvarCodNivel2.IsForeignKey = False
                colvarCodNivel2.IsReadOnly = False
                ' Index 17, read by CodNivel2Column.
                schema.Columns.Add(colvarCodNivel2)

                Dim colvarCodNivel3 As New TableSchema.TableColumn(schema)
                colvarCodNivel3.ColumnName = "CodNivel3"
                colvarCodNivel3.DataType = DbType.AnsiString
                colvarCodNivel3.MaxLength = 20
                colvarCodNivel3.AutoIncrement = False
                colvarCodNivel3.IsNullable = True
                colvarCodNivel3.IsPrimaryKey = False
                colvarCodNivel3.IsForeignKey = False
                colvarCodNivel3.IsReadOnly = False
                ' Index 18, read by CodNivel3Column.
                schema.Columns.Add(colvarCodNivel3)

                Dim colvarCodNivel4 As New TableSchema.TableColumn(schema)
                colvarCodNivel4.ColumnName = "CodNivel4"
                colvarCodNivel4.DataType = DbType.AnsiString
                colvarCodNivel4.MaxLength = 20
                colvarCodNivel4.AutoIncrement = False
                colvarCodNivel4.IsNullable = True
                colvarCodNivel4.IsPrimaryKey = False
                colvarCodNivel4.IsForeignKey = False
                colvarCodNivel4.IsReadOnly = False
                ' Index 19, read by CodNivel4Column.
                schema.Columns.Add(colvarCodNivel4)

                Dim colvarCodNivel5 As New TableSchema.TableColumn(schema)
                colvarCodNivel5.ColumnName = "CodNivel5"
                colvarCodNivel5.DataType = DbType.AnsiString
                colvarCodNivel5.MaxLength = 20
                colvarCodNivel5.AutoIncrement = False
                colvarCodNivel5.IsNullable = True
                colvarCodNivel5.IsPrimaryKey = False
                colvarCodNivel5.IsForeignKey = False
                colvarCodNivel5.IsReadOnly = False
                ' Index 20, read by CodNivel5Column.
                schema.Columns.Add(colvarCodNivel5)

                Dim colvarContaRefletida As New TableSchema.TableColumn(schema)
                colvarContaRefletida.ColumnName = "ContaRefletida"
                colvarContaRefletida.DataType = DbType.AnsiString
                ' Same 20-character width as the five CodNivel columns just above.
                colvarContaRefletida.MaxLength = 20
                colvarContaRefletida.AutoIncrement = False
                colvarContaRefletida.IsNullable = True
                colvarContaRefletida.IsPrimaryKey = False
                colvarContaRefletida.IsForeignKey = False
                colvarContaRefletida.IsReadOnly = False
                ' Index 21, read by ContaRefletidaColumn.
                schema.Columns.Add(colvarContaRefletida)

                Dim colvarNivel1 As New TableSchema.TableColumn(schema)
                colvarNivel1.ColumnName = "Nivel1"
                colvarNivel1.DataType = DbType.AnsiString
                colvarNivel1.MaxLength = 150
                colvarNivel1.AutoIncrement = False
                colvarNivel1.IsNullable = True
                colvarNivel1.IsPrimaryKey = False
                colvarNivel1.IsForeignKey = False
                colvarNivel1.IsReadOnly = False
                ' Index 22, read by Nivel1Column. Nivel2 to Nivel5 take 23 to 26.
                schema.Columns.Add(colvarNivel1)

                Dim colvarNivel2 As New TableSchema.TableColumn(schema)
                colvarNivel2.ColumnName = "Nivel2"
                colvarNivel2.DataType = DbType.AnsiString
                colvarNivel2.MaxLength = 150
                colvarNivel2.AutoIncrement = False
                colvarNivel2.IsNullable = True
                colvarNivel2.IsPrimaryKey = False
                colvarNivel2.IsForeignKey = False
                colvarNivel2.IsReadOnly = False
                ' Index 23, read by Nivel2Column.
                schema.Columns.Add(colvarNivel2)

                Dim colvarNivel3 As New TableSchema.TableColumn(schema)
                colvarNivel3.ColumnName = "Nivel3"
                colvarNivel3.DataType = DbType.AnsiString
                colvarNivel3.MaxLength = 150
                colvarNivel3.AutoIncrement = False
                colvarNivel3.IsNullable = True
                colvarNivel3.IsPrimaryKey = False
                colvarNivel3.IsForeignKey = False
                colvarNivel3.IsReadOnly = False
                ' Index 24, read by Nivel3Column.
                schema.Columns.Add(colvarNivel3)

                Dim colvarNivel4 As New TableSchema.TableColumn(schema)
                colvarNivel4.ColumnName = "Nivel4"
                colvarNivel4.DataType = DbType.AnsiString
                colvarNivel4.MaxLength = 150
                colvarNivel4.AutoIncrement = False
                colvarNivel4.IsNullable = True
                colvarNivel4.IsPrimaryKey = False
                colvarNivel4.IsForeignKey = False
                colvarNivel4.IsReadOnly = False
                ' Index 25, read by Nivel4Column.
                schema.Columns.Add(colvarNivel4)

                Dim colvarNivel5 As New TableSchema.TableColumn(schema)
                colvarNivel5.ColumnName = "Nivel5"
                colvarNivel5.DataType = DbType.AnsiString
                colvarNivel5.MaxLength = 150
                colvarNivel5.AutoIncrement = False
                colvarNivel5.IsNullable = True
                colvarNivel5.IsPrimaryKey = False
                colvarNivel5.IsForeignKey = False
                colvarNivel5.IsReadOnly = False
                ' Index 26, read by Nivel5Column.
                schema.Columns.Add(colvarNivel5)

                Dim colvarIdEscola As New TableSchema.TableColumn(schema)
                colvarIdEscola.ColumnName = "IdEscola"
                ' Int32. The IdEscola property reads NULL as 0, so IdEscolaHasValue is the way to
                ' detect a missing school id.
                colvarIdEscola.DataType = DbType.Int32
                colvarIdEscola.MaxLength = 0
                colvarIdEscola.AutoIncrement = False
                colvarIdEscola.IsNullable = True
                colvarIdEscola.IsPrimaryKey = False
                colvarIdEscola.IsForeignKey = False
                colvarIdEscola.IsReadOnly = False
                ' Index 27, read by IdEscolaColumn.
                schema.Columns.Add(colvarIdEscola)

                Dim colvarTipoCusto As New TableSchema.TableColumn(schema)
                colvarTipoCusto.ColumnName = "TipoCusto"
                colvarTipoCusto.DataType = DbType.AnsiString
                ' At most 15 characters, the same width as CodigoEscola.
                colvarTipoCusto.MaxLength = 15
                colvarTipoCusto.AutoIncrement = False
                colvarTipoCusto.IsNullable = True
                colvarTipoCusto.IsPrimaryKey = False
                colvarTipoCusto.IsForeignKey = False
                colvarTipoCusto.IsReadOnly = False
                ' Index 28, read by TipoCustoColumn.
                schema.Columns.Add(colvarTipoCusto)

                Dim colvarTipoEnsino As New TableSchema.TableColumn(schema)
                colvarTipoEnsino.ColumnName = "TipoEnsino"
                colvarTipoEnsino.DataType = DbType.AnsiString
                ' 150 characters, the same width as the Nivel columns, while the neighbouring
                ' NivelEnsino is an Int32.
                colvarTipoEnsino.MaxLength = 150
                colvarTipoEnsino.AutoIncrement = False
                colvarTipoEnsino.IsNullable = True
                colvarTipoEnsino.IsPrimaryKey = False
                colvarTipoEnsino.IsForeignKey = False
                colvarTipoEnsino.IsReadOnly = False
                ' Index 29, read by TipoEnsinoColumn.
                schema.Columns.Add(colvarTipoEnsino)

                Dim colvarCodigoEscola As New TableSchema.TableColumn(schema)
                colvarCodigoEscola.ColumnName = "CodigoEscola"
                colvarCodigoEscola.DataType = DbType.AnsiString
                colvarCodigoEscola.MaxLength = 15
                colvarCodigoEscola.AutoIncrement = False
                colvarCodigoEscola.IsNullable = True
                colvarCodigoEscola.IsPrimaryKey = False
                colvarCodigoEscola.IsForeignKey = False
                colvarCodigoEscola.IsReadOnly = False
                ' Index 30, read by CodigoEscolaColumn.
                schema.Columns.Add(colvarCodigoEscola)

                Dim colvarNivelEnsino As New TableSchema.TableColumn(schema)
                colvarNivelEnsino.ColumnName = "NivelEnsino"
                colvarNivelEnsino.DataType = DbType.Int32
                colvarNivelEnsino.MaxLength = 0
                colvarNivelEnsino.AutoIncrement = False
                colvarNivelEnsino.IsNullable = True
                colvarNivelEnsino.IsPrimaryKey = False
                colvarNivelEnsino.IsForeignKey = False
                colvarNivelEnsino.IsReadOnly = False
                ' Index 31, read by NivelEnsinoColumn.
                schema.Columns.Add(colvarNivelEnsino)

                Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' Nullable date. The property reads NULL as 1 January 1900, not DateTime.MinValue.
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                ' Index 32, read by CreatedOnColumn. The six audit columns occupy indexes 32 to
                ' 37.
                schema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                ' The user-name audit columns hold at most 250 characters.
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                ' Index 33, read by CreatedByColumn.
                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                ' DateTime like CreatedOn. The ModifiedOn property applies the same 1900-01-01
                ' substitution for NULL.
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                ' Index 34, read by ModifiedOnColumn.
                schema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                ' Index 35, read by ModifiedByColumn.
                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                ' DateTime like the other two audit dates, with the same NULL-to-1900-01-01
                ' reading in its property.
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                ' Index 36, read by DeletedOnColumn.
                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                ' Index 37, read by DeletedByColumn.
                schema.Columns.Add(colvarDeletedBy)

                Dim colvarContaSNC As New TableSchema.TableColumn(schema)
                colvarContaSNC.ColumnName = "ContaSNC"
                colvarContaSNC.DataType = DbType.AnsiString
                ' 100 characters, like ClPatrimonial, ContaAmort and CentroCustos.
                colvarContaSNC.MaxLength = 100
                colvarContaSNC.AutoIncrement = False
                colvarContaSNC.IsNullable = True
                colvarContaSNC.IsPrimaryKey = False
                colvarContaSNC.IsForeignKey = False
                colvarContaSNC.IsReadOnly = False
                ' Last Add, index 38, read by ContaSNCColumn. The column list is complete once
                ' this line has run.
                schema.Columns.Add(colvarContaSNC)

                ' Assigned before the schema is registered with the provider, so the Schema
                ' property stops seeing Nothing and does not rebuild the schema on each access.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAbateBensValores", schema)
            End If
        End Sub

        ''' <summary>
        ''' Query over this table. Reading Schema builds the table description first if no instance
        ''' has done so yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            ' Each call returns a new Query bound to the shared schema, so conditions added to one
            ' query do not carry into the next call's result.
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Identity value. Setting it matters only when Update saves over an existing row.
        ''' </summary>
        <XmlAttribute("PK_POCEAbateBensValores")> _
        Public Property PK_POCEAbateBensValores() As Integer
            Get
                ' The key is declared NOT NULL, so it is read directly as Integer, without the
                ' Integer? step and 0 fallback used by the other numeric properties.
                Return GetColumnValue(Of Integer)(Columns.PK_POCEAbateBensValores)
            End Get
            Set(ByVal value As Integer)
                ' Writes the key into the record's column values. Update relies on this to name
                ' the row it changes.
                SetColumnValue(Columns.PK_POCEAbateBensValores, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer reads the getter, so a NULL Fk_AbateBens is written to XML as the
        ''' attribute value 0, with no mark that it was NULL.
        ''' </summary>
        <XmlAttribute("Fk_AbateBens")> _
        Public Property Fk_AbateBens() As Integer
            Get
                ' NULL reads as 0, so a stored 0 and a missing value look the same here. Use
                ' Fk_AbateBensHasValue to tell them apart.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AbateBens)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' An Integer can never be Nothing, so this setter always stores a number. The only
                ' way to store NULL is Fk_AbateBensHasValue = False.
                SetColumnValue(Columns.Fk_AbateBens, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False writes NULL. Setting True writes 0 only when the column is NULL and leaves
        ''' an existing value untouched. XmlIgnore keeps this flag out of XML serialization, where
        ''' only the value attribute appears.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_AbateBensHasValue As Boolean
            Get
                ' Read as Integer? so that a NULL column arrives as Nothing instead of being
                ' turned into 0 as in the Fk_AbateBens getter.
                If GetColumnValue(Of Integer?)(Columns.Fk_AbateBens) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Read before the branch so that True can tell whether a value is already present.
                Dim value_temp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AbateBens)
                ' Example: the column holds 7. Setting True leaves 7 in place. Setting False
                ' stores NULL, after which Fk_AbateBens reads 0 and Fk_AbateBensHasValue reads
                ' False.
                If value = False Then
                    SetColumnValue(Columns.Fk_AbateBens, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.Fk_AbateBens, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Nothing string leaves this attribute out of the XML entirely, whereas the numeric
        ''' attributes always appear because their getters never return Nothing.
        ''' </summary>
        <XmlAttribute("ClPatrimonial")> _
        Public Property ClPatrimonial() As String
            Get
                ' String columns need no mapping. NULL comes back as Nothing, and there is no
                ' HasValue property for them.
                Return GetColumnValue(Of String)(Columns.ClPatrimonial)
            End Get
            Set(ByVal value As String)
                ' The value is stored as given. Nothing here checks it against the 100-character
                ' MaxLength or trims it.
                SetColumnValue(Columns.ClPatrimonial, value)
            End Set
        End Property

        ''' <summary>
        ''' Serialized through the getter, so a NULL ValorAq appears in XML as 0, the same as a
        ''' stored zero.
        ''' </summary>
        <XmlAttribute("ValorAq")> _
        Public Property ValorAq() As Double
            Get
                ' NULL reads as 0.0. ValorAqHasValue distinguishes a stored zero from NULL.
                Dim result As Double? = GetColumnValue(Of Double?)(Columns.ValorAq)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Double)
                ' A Double parameter always carries a number, so this setter cannot store NULL.
                ' ValorAqHasValue = False is the route to NULL.
                SetColumnValue(Columns.ValorAq, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0.0 only if the column is currently NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorAqHasValue As Boolean
            Get
                ' Read as Double? so NULL comes back as Nothing rather than the 0.0 the ValorAq
                ' getter substitutes.
                If GetColumnValue(Of Double?)(Columns.ValorAq) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' The current value is captured first, because the True branch below only writes
                ' when this is Nothing.
                Dim value_temp As Double? = GetColumnValue(Of Double?)(Columns.ValorAq)
                ' Example: ValorAq is NULL. Setting True stores 0.0, so ValorAq still reads 0
                ' while ValorAqHasValue now reads True.
                If value = False Then
                    SetColumnValue(Columns.ValorAq, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.ValorAq, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Nothing value omits the attribute from the XML. There is no HasValue companion for
        ''' string columns.
        ''' </summary>
        <XmlAttribute("ContaAmort")> _
        Public Property ContaAmort() As String
            Get
                ' Returns Nothing for NULL, with no substitution.
                Return GetColumnValue(Of String)(Columns.ContaAmort)
            End Get
            Set(ByVal value As String)
                ' No check against the 100-character column width is made before storing.
                SetColumnValue(Columns.ContaAmort, value)
            End Set
        End Property

        ''' <summary>
        ''' The XML attribute carries the getter's result, so NULL and 0.0 serialize identically.
        ''' </summary>
        <XmlAttribute("ValorLiquido")> _
        Public Property ValorLiquido() As Double
            Get
                ' NULL reads as 0.0. Check ValorLiquidoHasValue before treating zero as a real net
                ' value.
                Dim result As Double? = GetColumnValue(Of Double?)(Columns.ValorLiquido)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Double)
                ' Always stores a number. NULL is reachable only through ValorLiquidoHasValue =
                ' False.
                SetColumnValue(Columns.ValorLiquido, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0.0 only when the column is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorLiquidoHasValue As Boolean
            Get
                ' Read as Double? so the test sees NULL directly instead of the 0.0 substitute.
                If GetColumnValue(Of Double?)(Columns.ValorLiquido) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Captured before the branch so that True overwrites only a NULL column, never an
                ' existing amount.
                Dim value_temp As Double? = GetColumnValue(Of Double?)(Columns.ValorLiquido)
                ' Example: ValorLiquido holds 12.5. Setting True keeps 12.5, and setting False
                ' clears it to NULL, after which the ValorLiquido getter returns 0.
                If value = False Then
                    SetColumnValue(Columns.ValorLiquido, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.ValorLiquido, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Omitted from XML when Nothing, like the other string attributes.
        ''' </summary>
        <XmlAttribute("Classe6")> _
        Public Property Classe6() As String
            Get
                Return GetColumnValue(Of String)(Columns.Classe6)
            End Get
            Set(ByVal value As String)
                ' The schema limits this column to 50 characters, but the setter passes longer
                ' strings through unchecked.
                SetColumnValue(Columns.Classe6, value)
            End Set
        End Property

        ''' <summary>
        ''' String pass-through: Nothing for NULL, and no companion flag.
        ''' </summary>
        <XmlAttribute("CentroCustos")> _
        Public Property CentroCustos() As String
            Get
                Return GetColumnValue(Of String)(Columns.CentroCustos)
            End Get
            Set(ByVal value As String)
                ' Stored as given. The 100-character width is not checked here.
                SetColumnValue(Columns.CentroCustos, value)
            End Set
        End Property

        ''' <summary>
        ''' Serialized through the getter, so a NULL count is written as 0.
        ''' </summary>
        <XmlAttribute("NumAlunos")> _
        Public Property NumAlunos() As Integer
            Get
                ' NULL reads as 0, which is indistinguishable from a count of zero without
                ' NumAlunosHasValue.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlunos)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted, negative counts included. Nothing here restricts the
                ' range.
                SetColumnValue(Columns.NumAlunos, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0 only when no value is present.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumAlunosHasValue As Boolean
            Get
                ' Integer? keeps NULL visible as Nothing for this test.
                If GetColumnValue(Of Integer?)(Columns.NumAlunos) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Captured first so that True does not overwrite a count that is already stored.
                Dim value_temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlunos)
                ' Example: NumAlunos is NULL. Setting True stores 0, and the getter keeps
                ' returning 0, but NumAlunosHasValue switches from False to True.
                If value = False Then
                    SetColumnValue(Columns.NumAlunos, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.NumAlunos, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The schema marks this column IsForeignKey False, so no related-table lookup is tied to
        ''' it in this class. NULL serializes as 0.
        ''' </summary>
        <XmlAttribute("FkInventario")> _
        Public Property FkInventario() As Integer
            Get
                ' NULL reads as 0. FkInventarioHasValue says whether a value is actually stored.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FkInventario)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Always stores an Integer value. Use FkInventarioHasValue = False to clear it to
                ' NULL.
                SetColumnValue(Columns.FkInventario, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0 only if the column is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FkInventarioHasValue As Boolean
            Get
                ' Tests the raw Integer? value, so a stored 0 still reports True.
                If GetColumnValue(Of Integer?)(Columns.FkInventario) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Captured before the branch. The True case writes 0 only when this is Nothing.
                Dim value_temp As Integer? = GetColumnValue(Of Integer?)(Columns.FkInventario)
                ' Example: FkInventario holds 0. Setting True leaves it alone, and
                ' FkInventarioHasValue stays True, since 0 is a real stored value.
                If value = False Then
                    SetColumnValue(Columns.FkInventario, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.FkInventario, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The XML attribute shows 0 for a NULL NumInventario.
        ''' </summary>
        <XmlAttribute("NumInventario")> _
        Public Property NumInventario() As Integer
            Get
                ' NULL reads as 0. NumInventarioHasValue tells a stored 0 from NULL.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.NumInventario)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is stored unchanged. NULL needs NumInventarioHasValue = False.
                SetColumnValue(Columns.NumInventario, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0 only when the column holds no value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumInventarioHasValue As Boolean
            Get
                ' Integer? keeps NULL distinct from 0 for this check.
                If GetColumnValue(Of Integer?)(Columns.NumInventario) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' The existing value decides whether True writes anything.
                Dim value_temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumInventario)
                ' Example: NumInventario is 42. Setting False stores NULL, and reading
                ' NumInventario afterwards gives 0.
                If value = False Then
                    SetColumnValue(Columns.NumInventario, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.NumInventario, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized through the getter, so NULL appears as 0 in the XML.
        ''' </summary>
        <XmlAttribute("Percentagem")> _
        Public Property Percentagem() As Double
            Get
                ' NULL reads as 0.0, the same as a stored zero percentage. PercentagemHasValue
                ' tells them apart.
                Dim result As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Double)
                ' No range or rounding is applied. The Double is stored exactly as passed.
                SetColumnValue(Columns.Percentagem, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0.0 only when the column is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property PercentagemHasValue As Boolean
            Get
                ' Read as Double? so that NULL is seen as Nothing rather than 0.0.
                If GetColumnValue(Of Double?)(Columns.Percentagem) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' The prior value is read first so that True leaves an existing percentage
                ' untouched.
                Dim value_temp As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
                ' Example: Percentagem is NULL. Setting True stores 0.0, after which both the
                ' getter and PercentagemHasValue agree on a stored zero.
                If value = False Then
                    SetColumnValue(Columns.Percentagem, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.Percentagem, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Omitted from XML when Nothing.
        ''' </summary>
        <XmlAttribute("CodAbate")> _
        Public Property CodAbate() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodAbate)
            End Get
            Set(ByVal value As String)
                ' The schema allows 5 characters, but this setter neither trims nor rejects a
                ' longer code.
                SetColumnValue(Columns.CodAbate, value)
            End Set
        End Property

        ''' <summary>
        ''' String column of up to 255 characters. Nothing reads as NULL, and the attribute is
        ''' dropped from XML.
        ''' </summary>
        <XmlAttribute("DescricaoCodAbate")> _
        Public Property DescricaoCodAbate() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoCodAbate)
            End Get
            Set(ByVal value As String)
                ' Stored as given, with no length check against MaxLength 255.
                SetColumnValue(Columns.DescricaoCodAbate, value)
            End Set
        End Property

        ''' <summary>
        ''' Serialized via the getter, so NULL is written as 0.
        ''' </summary>
        <XmlAttribute("AmortAnoAnterior")> _
        Public Property AmortAnoAnterior() As Double
            Get
                ' NULL reads as 0.0. AmortAnoAnteriorHasValue distinguishes a missing amount from
                ' a zero one.
                Dim result As Double? = GetColumnValue(Of Double?)(Columns.AmortAnoAnterior)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Double)
                ' Always stores a Double. AmortAnoAnteriorHasValue = False is the way to NULL.
                SetColumnValue(Columns.AmortAnoAnterior, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0.0 only if nothing is stored yet.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AmortAnoAnteriorHasValue As Boolean
            Get
                ' Integer? and Double? reads like this one are the only way this class exposes
                ' NULL for a number.
                If GetColumnValue(Of Double?)(Columns.AmortAnoAnterior) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Read before the branch so that True writes 0.0 only into a NULL column.
                Dim value_temp As Double? = GetColumnValue(Of Double?)(Columns.AmortAnoAnterior)
                ' Example: AmortAnoAnterior holds 300.0. Setting True keeps 300.0, and setting
                ' False clears it, after which the getter returns 0.
                If value = False Then
                    SetColumnValue(Columns.AmortAnoAnterior, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.AmortAnoAnterior, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized via the getter, so NULL is written as 0.
        ''' </summary>
        <XmlAttribute("AmortMesAnterior")> _
        Public Property AmortMesAnterior() As Double
            Get
                ' NULL reads as 0.0. AmortMesAnteriorHasValue distinguishes a missing amount from
                ' a zero one.
                Dim result As Double? = GetColumnValue(Of Double?)(Columns.AmortMesAnterior)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Double)
                ' Always stores a Double. Clearing to NULL goes through AmortMesAnteriorHasValue.
                SetColumnValue(Columns.AmortMesAnterior, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0.0 only if the column is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AmortMesAnteriorHasValue As Boolean
            Get
                ' Checks the nullable value directly, so a stored 0.0 reports True.
                If GetColumnValue(Of Double?)(Columns.AmortMesAnterior) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' The current value decides whether the True branch writes anything.
                Dim value_temp As Double? = GetColumnValue(Of Double?)(Columns.AmortMesAnterior)
                ' Example: AmortMesAnterior is NULL. Setting True stores 0.0, and
                ' AmortMesAnteriorHasValue then reads True while the getter still reads 0.
                If value = False Then
                    SetColumnValue(Columns.AmortMesAnterior, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.AmortMesAnterior, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' CodNivel1 to CodNivel5 share one pattern: plain string pass-through, Nothing for NULL,
        ''' 20 characters in the schema, and no flag property.
        ''' </summary>
        <XmlAttribute("CodNivel1")> _
        Public Property CodNivel1() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel1)
            End Get
            Set(ByVal value As String)
                ' No length check against the 20-character limit.
                SetColumnValue(Columns.CodNivel1, value)
            End Set
        End Property

        <XmlAttribute("CodNivel2")> _
        Public Property CodNivel2() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel2)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged, as for CodNivel1.
                SetColumnValue(Columns.CodNivel2, value)
            End Set
        End Property

        <XmlAttribute("CodNivel3")> _
        Public Property CodNivel3() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel3)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged, as for CodNivel1.
                SetColumnValue(Columns.CodNivel3, value)
            End Set
        End Property

        <XmlAttribute("CodNivel4")> _
        Public Property CodNivel4() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel4)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged, as for CodNivel1.
                SetColumnValue(Columns.CodNivel4, value)
            End Set
        End Property

        <XmlAttribute("CodNivel5")> _
        Public Property CodNivel5() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel5)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged. This is the last of the five code levels.
                SetColumnValue(Columns.CodNivel5, value)
            End Set
        End Property

        ''' <summary>
        ''' 20-character string like the CodNivel columns. Nothing maps to NULL both ways.
        ''' </summary>
        <XmlAttribute("ContaRefletida")> _
        Public Property ContaRefletida() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaRefletida)
            End Get
            Set(ByVal value As String)
                ' No length check before storing.
                SetColumnValue(Columns.ContaRefletida, value)
            End Set
        End Property

        ''' <summary>
        ''' Nivel1 to Nivel5 share one pattern: 150-character strings passed straight through, with
        ''' Nothing for NULL.
        ''' </summary>
        <XmlAttribute("Nivel1")> _
        Public Property Nivel1() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel1)
            End Get
            Set(ByVal value As String)
                ' Stored as given. The 150-character width is not enforced here.
                SetColumnValue(Columns.Nivel1, value)
            End Set
        End Property

        <XmlAttribute("Nivel2")> _
        Public Property Nivel2() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel2)
            End Get
            Set(ByVal value As String)
                ' Stored as given, as for Nivel1.
                SetColumnValue(Columns.Nivel2, value)
            End Set
        End Property

        <XmlAttribute("Nivel3")> _
        Public Property Nivel3() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel3)
            End Get
            Set(ByVal value As String)
                ' Stored as given, as for Nivel1.
                SetColumnValue(Columns.Nivel3, value)
            End Set
        End Property

        <XmlAttribute("Nivel4")> _
        Public Property Nivel4() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel4)
            End Get
            Set(ByVal value As String)
                ' Stored as given, as for Nivel1.
                SetColumnValue(Columns.Nivel4, value)
            End Set
        End Property

        <XmlAttribute("Nivel5")> _
        Public Property Nivel5() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel5)
            End Get
            Set(ByVal value As String)
                ' Stored as given. This is the last of the five Nivel columns.
                SetColumnValue(Columns.Nivel5, value)
            End Set
        End Property

        ''' <summary>
        ''' The XML attribute carries the getter's 0 for a NULL school id.
        ''' </summary>
        <XmlAttribute("IdEscola")> _
        Public Property IdEscola() As Integer
            Get
                ' NULL reads as 0, so 0 here does not prove a school id of 0 is stored. Check
                ' IdEscolaHasValue.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is stored. Clearing to NULL requires IdEscolaHasValue = False.
                SetColumnValue(Columns.IdEscola, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0 only when the column is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property IdEscolaHasValue As Boolean
            Get
                ' Integer? keeps NULL as Nothing so that this test can see it.
                If GetColumnValue(Of Integer?)(Columns.IdEscola) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Captured first. The True branch below writes 0 only when this is Nothing.
                Dim value_temp As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
                ' Example: IdEscola is NULL. Setting True stores 0, so IdEscolaHasValue reads True
                ' even though the getter returned 0 before and after.
                If value = False Then
                    SetColumnValue(Columns.IdEscola, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.IdEscola, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' 15-character string. Nothing maps to NULL, and the attribute is omitted from XML.
        ''' </summary>
        <XmlAttribute("TipoCusto")> _
        Public Property TipoCusto() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoCusto)
            End Get
            Set(ByVal value As String)
                ' Stored as given, with no check against the 15-character width.
                SetColumnValue(Columns.TipoCusto, value)
            End Set
        End Property

        ''' <summary>
        ''' 150-character string, stored and read without conversion.
        ''' </summary>
        <XmlAttribute("TipoEnsino")> _
        Public Property TipoEnsino() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoEnsino)
            End Get
            Set(ByVal value As String)
                ' No length check before storing.
                SetColumnValue(Columns.TipoEnsino, value)
            End Set
        End Property

        ''' <summary>
        ''' 15-character string like TipoCusto.
        ''' </summary>
        <XmlAttribute("CodigoEscola")> _
        Public Property CodigoEscola() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoEscola)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged, with no length check.
                SetColumnValue(Columns.CodigoEscola, value)
            End Set
        End Property

        ''' <summary>
        ''' NULL serializes as 0 through the getter.
        ''' </summary>
        <XmlAttribute("NivelEnsino")> _
        Public Property NivelEnsino() As Integer
            Get
                ' NULL reads as 0. NivelEnsinoHasValue tells a stored 0 from NULL.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is stored. NULL comes only through NivelEnsinoHasValue = False.
                SetColumnValue(Columns.NivelEnsino, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 0 only if no value is present.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NivelEnsinoHasValue As Boolean
            Get
                ' Reads the nullable value so that a stored 0 still reports True.
                If GetColumnValue(Of Integer?)(Columns.NivelEnsino) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' The prior value controls whether True writes anything.
                Dim value_temp As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
                ' Example: NivelEnsino holds 2. Setting False stores NULL, and the NivelEnsino
                ' getter then reads 0.
                If value = False Then
                    SetColumnValue(Columns.NivelEnsino, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.NivelEnsino, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer writes DateTime attributes in xs:dateTime form, so a NULL CreatedOn
        ''' appears as the 1900-01-01 midnight value.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' NULL reads as 1900-01-01. A date actually stored as 1900-01-01 cannot be told
                ' apart from NULL without CreatedOnHasValue.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not result.HasValue Then
                    ' New DateTime(1900, 1, 1) is midnight with DateTimeKind Unspecified, so
                    ' callers comparing it to another date should use the same kind.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                ' A DateTime can never be Nothing, so this setter always stores a date. Only
                ' CreatedOnHasValue = False stores NULL.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' True on a NULL column stores 1900-01-01, the same date the getter returns for NULL, so
        ''' the value read does not change. False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                ' DateTime? exposes NULL as Nothing, which the CreatedOn getter hides behind
                ' 1900-01-01.
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Captured before the branch so that True never overwrites a real creation date.
                Dim value_temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    ' The date written equals the getter's NULL substitute, so only
                    ' CreatedOnHasValue changes when this runs, from False to True.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as given. The 250-character limit is not checked here, and the property is
        ''' independent of the user name passed to Save.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged. Nothing in this setter fills it from the current user.
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Serialized through the getter, so a NULL ModifiedOn is written as 1900-01-01.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' NULL reads as 1900-01-01. Use ModifiedOnHasValue to tell a missing date from a
                ' stored one.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                ' Always stores a date. NULL needs ModifiedOnHasValue = False.
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 1900-01-01 only when the column is NULL and keeps an
        ''' existing date.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                ' The nullable read keeps NULL visible for this test.
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' The existing date decides whether the True branch writes.
                Dim value_temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                ' Example: ModifiedOn holds a real date. Setting True leaves it alone, and setting
                ' False clears it, after which the getter returns 1900-01-01.
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String audit column of up to 250 characters. Nothing maps to NULL.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                ' Stored as given, with no length check.
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Serialized through the getter, so NULL appears as 1900-01-01 in XML.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                ' NULL reads as 1900-01-01. Whether a date is present has to be checked with
                ' DeletedOnHasValue, not by comparing against a default.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                ' Always stores a date. Clearing to NULL goes through DeletedOnHasValue.
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores NULL. True stores 1900-01-01 only when the column is NULL, which leaves the
        ''' getter's result unchanged.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
            Get
                ' Returns True for any stored date, 1900-01-01 included.
                If GetColumnValue(Of DateTime?)(Columns.DeletedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Captured first so that True does not replace an existing date.
                Dim value_temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                ' Example: DeletedOn is NULL. Setting True stores 1900-01-01, and
                ' DeletedOnHasValue then reads True although the getter's result is unchanged.
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value = True And IsNothing(value_temp) Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' 250-character string audit column. Nothing reads and writes as NULL.
        ''' </summary>
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                ' Stored unchanged, with no check against MaxLength 250.
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' 100-character string. The last property, matching the last column added to the schema.
        ''' </summary>
        <XmlAttribute("ContaSNC")> _
        Public Property ContaSNC() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaSNC)
            End Get
            Set(ByVal value As String)
                ' Stored as given, with no length check.
                SetColumnValue(Columns.ContaSNC, value)
            End Set
        End Property

#End Region


#Region "ActiveRecord Support Methods"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_AbateBens As Integer, ByVal varClPatrimonial As String, ByVal varValorAq As Double, ByVal varContaAmort As String, ByVal varValorLiquido As Double, ByVal varClasse6 As String, ByVal varCentroCustos As String, ByVal varNumAlunos As Integer, ByVal varFkInventario As Integer, ByVal varNumInventario As Integer, ByVal varPercentagem As Double, ByVal varCodAbate As String, ByVal varDescricaoCodAbate As String, ByVal varAmortAnoAnterior As Double, ByVal varAmortMesAnterior As Double, ByVal varCodNivel1 As String, ByVal varCodNivel2 As String, ByVal varCodNivel3 As String, ByVal varCodNivel4 As String, ByVal varCodNivel5 As String, ByVal varContaRefletida As String, ByVal varNivel1 As String, ByVal varNivel2 As String, ByVal varNivel3 As String, ByVal varNivel4 As String, ByVal varNivel5 As String, ByVal varIdEscola As Integer, ByVal varTipoCusto As String, ByVal varTipoEnsino As String, ByVal varCodigoEscola As String, ByVal varNivelEnsino As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varContaSNC As String)
            ' The parameterless constructor applies the code defaults and marks the item new, so
            ' the Save below inserts. The primary key is never set here because the column is an
            ' identity and the database assigns it.
            Dim item As New D_POCEAbateBensValores()

            ' The numeric and date parameters are non-nullable, so Insert always stores a value in
            ' these nullable columns and never NULL. A zero or 1900-01-01 passed in is written as
            ' that value. To store NULL, use an instance and the matching HasValue property.
            item.Fk_AbateBens = varFk_AbateBens

            ' String arguments pass straight through, so a Nothing argument leaves the column
            ' without a value, unlike the numeric and date arguments.
            item.ClPatrimonial = varClPatrimonial

            item.ValorAq = varValorAq

            item.ContaAmort = varContaAmort

            item.ValorLiquido = varValorLiquido

            item.Classe6 = varClasse6

            item.CentroCustos = varCentroCustos

            ' A count of 0 passed here is stored as 0. NumAlunosHasValue will read True for the
            ' new row.
            item.NumAlunos = varNumAlunos

            item.FkInventario = varFkInventario

            item.NumInventario = varNumInventario

            item.Percentagem = varPercentagem

            ' The 5-character limit on CodAbate is not checked before the save.
            item.CodAbate = varCodAbate

            item.DescricaoCodAbate = varDescricaoCodAbate

            item.AmortAnoAnterior = varAmortAnoAnterior

            item.AmortMesAnterior = varAmortMesAnterior

            ' The five CodNivel and five Nivel arguments map one to one onto their columns, in
            ' schema order.
            item.CodNivel1 = varCodNivel1

            item.CodNivel2 = varCodNivel2

            item.CodNivel3 = varCodNivel3

            item.CodNivel4 = varCodNivel4

            item.CodNivel5 = varCodNivel5

            item.ContaRefletida = varContaRefletida

            item.Nivel1 = varNivel1

            item.Nivel2 = varNivel2

            item.Nivel3 = varNivel3

            item.Nivel4 = varNivel4

            item.Nivel5 = varNivel5

            ' Stored as a value even when 0, so the new row never holds NULL for IdEscola.
            item.IdEscola = varIdEscola

            item.TipoCusto = varTipoCusto

            item.TipoEnsino = varTipoEnsino

            item.CodigoEscola = varCodigoEscola

            ' Last of the non-audit numeric assignments. Every one writes a value, never NULL.
            item.NivelEnsino = varNivelEnsino

            ' The audit values passed in are written as given. Nothing here fills them from the
            ' clock or the user name.
            item.CreatedOn = varCreatedOn

            ' CreatedBy comes from this argument and is separate from the user name handed to Save
            ' below.
            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The order of these assignments does not matter. Each writes its own column, and
            ' nothing reaches the database until Save.
            item.ContaSNC = varContaSNC

            ' HttpContext.Current is Nothing outside an ASP.NET request, for example on a
            ' background thread or in a test. In that case the name comes from the thread's
            ' principal. Either way, the row is saved under the name of the current user.
            If (HttpContext.Current IsNot Nothing) Then
                ' The user name is taken from the request's principal and passed to Save.
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                ' Outside a web request, the thread's current principal supplies the name passed
                ' to Save.
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_POCEAbateBensValores As Integer, ByVal varFk_AbateBens As Integer, ByVal varClPatrimonial As String, ByVal varValorAq As Double, ByVal varContaAmort As String, ByVal varValorLiquido As Double, ByVal varClasse6 As String, ByVal varCentroCustos As String, ByVal varNumAlunos As Integer, ByVal varFkInventario As Integer, ByVal varNumInventario As Integer, ByVal varPercentagem As Double, ByVal varCodAbate As String, ByVal varDescricaoCodAbate As String, ByVal varAmortAnoAnterior As Double, ByVal varAmortMesAnterior As Double, ByVal varCodNivel1 As String, ByVal varCodNivel2 As String, ByVal varCodNivel3 As String, ByVal varCodNivel4 As String, ByVal varCodNivel5 As String, ByVal varContaRefletida As String, ByVal varNivel1 As String, ByVal varNivel2 As String, ByVal varNivel3 As String, ByVal varNivel4 As String, ByVal varNivel5 As String, ByVal varIdEscola As Integer, ByVal varTipoCusto As String, ByVal varTipoEnsino As String, ByVal varCodigoEscola As String, ByVal varNivelEnsino As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varContaSNC As String)
            ' The item is built from scratch, not loaded from the table. Every column is therefore
            ' overwritten with the arguments given here, audit columns included. A caller must
            ' pass the full row, because any field it leaves at zero, Nothing or an arbitrary date
            ' replaces the stored value.
            Dim item As New D_POCEAbateBensValores()

            ' The key is the only thing that ties this object to an existing row. A key that
            ' matches no row leaves the table unchanged rather than inserting.
            item.PK_POCEAbateBensValores = varPK_POCEAbateBensValores

            ' Same rule as Insert. Nullable numeric and date columns receive the value passed,
            ' never NULL, so a NULL already in the table is replaced by zero or by the given date.
            item.Fk_AbateBens = varFk_AbateBens

            ' Every argument overwrites its column. Strings given as Nothing clear the stored
            ' text.
            item.ClPatrimonial = varClPatrimonial

            item.ValorAq = varValorAq

            item.ContaAmort = varContaAmort

            item.ValorLiquido = varValorLiquido

            item.Classe6 = varClasse6

            item.CentroCustos = varCentroCustos

            ' A 0 here replaces whatever count is stored, including a NULL, so NumAlunosHasValue
            ' reads True afterwards.
            item.NumAlunos = varNumAlunos

            item.FkInventario = varFkInventario

            item.NumInventario = varNumInventario

            item.Percentagem = varPercentagem

            item.CodAbate = varCodAbate

            item.DescricaoCodAbate = varDescricaoCodAbate

            ' Amounts are written exactly as passed. No arithmetic is done on them here.
            item.AmortAnoAnterior = varAmortAnoAnterior

            item.AmortMesAnterior = varAmortMesAnterior

            ' The ten CodNivel and Nivel arguments replace their columns in the same one-to-one
            ' way as in Insert.
            item.CodNivel1 = varCodNivel1

            item.CodNivel2 = varCodNivel2

            item.CodNivel3 = varCodNivel3

            item.CodNivel4 = varCodNivel4

            item.CodNivel5 = varCodNivel5

            item.ContaRefletida = varContaRefletida

            item.Nivel1 = varNivel1

            item.Nivel2 = varNivel2

            item.Nivel3 = varNivel3

            item.Nivel4 = varNivel4

            item.Nivel5 = varNivel5

            ' A stored NULL school id becomes 0 if 0 is passed here.
            item.IdEscola = varIdEscola

            item.TipoCusto = varTipoCusto

            item.TipoEnsino = varTipoEnsino

            item.CodigoEscola = varCodigoEscola

            item.NivelEnsino = varNivelEnsino

            ' The creation audit values are overwritten too. Example: passing New DateTime(1900,
            ' 1, 1) stores that date, which then reads the same as NULL through CreatedOn,
            ' although CreatedOnHasValue reports True.
            item.CreatedOn = varCreatedOn

            ' The caller must pass the original CreatedBy to keep it, since the item was not
            ' loaded from the table.
            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' DeletedOn is written like any other column. No row is deleted by this method.
            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Last column assignment. IsNew is set only after all of them.
            item.ContaSNC = varContaSNC

            ' Marks the record as existing, so Save issues an UPDATE keyed on
            ' PK_POCEAbateBensValores instead of an INSERT. The parameterless constructor marked
            ' the item new, so without this line Save would add a second row instead of changing
            ' the old one. It has to stay before the Save call.
            item.IsNew = False

            ' Same choice of user name as in Insert. A web request uses the request's user, and
            ' any other caller uses the thread principal.
            If (HttpContext.Current IsNot Nothing) Then
                ' The request's user name goes to Save, as in Insert.
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                ' Outside a web request, the thread principal's name is used instead.
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Index 0 is the first column added in GetTableSchema. Every index in this region must
        ''' follow that Add order.
        ''' </summary>
        Public Shared ReadOnly Property PK_POCEAbateBensValoresColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Each typed column property reads Schema, so calling one before any instance exists still
        ''' builds the column list first.
        ''' </summary>
        Public Shared ReadOnly Property Fk_AbateBensColumn() As TableSchema.TableColumn
            Get
                ' Returns the TableColumn description object, not the value of any row.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property ClPatrimonialColumn() As TableSchema.TableColumn
            Get
                ' Index 2 matches the third Add, ClPatrimonial.
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property ValorAqColumn() As TableSchema.TableColumn
            Get
                ' Index 3 matches ValorAq, the first Double column.
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ContaAmortColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ValorLiquidoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property Classe6Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property CentroCustosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property NumAlunosColumn() As TableSchema.TableColumn
            Get
                ' Index 8 matches NumAlunos, the ninth column added.
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property NumInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
            Get
                ' Index 11 matches Percentagem.
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property CodAbateColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoCodAbateColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property AmortAnoAnteriorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property AmortMesAnteriorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
            Get
                ' Index 16 is CodNivel1. The following four properties step through CodNivel2 to
                ' CodNivel5.
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(20)
            End Get
        End Property

        Public Shared ReadOnly Property ContaRefletidaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

        Public Shared ReadOnly Property Nivel1Column() As TableSchema.TableColumn
            Get
                ' Index 22 is Nivel1. Indexes 23 to 26 follow for Nivel2 to Nivel5.
                Return Schema.Columns(22)
            End Get
        End Property

        Public Shared ReadOnly Property Nivel2Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(23)
            End Get
        End Property

        Public Shared ReadOnly Property Nivel3Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(24)
            End Get
        End Property

        Public Shared ReadOnly Property Nivel4Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(25)
            End Get
        End Property

        Public Shared ReadOnly Property Nivel5Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(26)
            End Get
        End Property

        Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
            Get
                ' Index 27 matches IdEscola.
                Return Schema.Columns(27)
            End Get
        End Property

        Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(28)
            End Get
        End Property

        Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(29)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(30)
            End Get
        End Property

        Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(31)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 32 opens the audit block, CreatedOn to DeletedBy, at indexes 32 to 37.
                Return Schema.Columns(32)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(33)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(34)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(35)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(36)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' Index 37 matches DeletedBy, the last audit column.
                Return Schema.Columns(37)
            End Get
        End Property

        ''' <summary>
        ''' Index 38 is the last of the 39 columns. A column added to the schema after ContaSNC
        ''' would take index 39.
        ''' </summary>
        Public Shared ReadOnly Property ContaSNCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(38)
            End Get
        End Property

#End Region

#Region "Columns Struct"

        ''' <summary>
        ''' Column names used by every property getter and setter. Each string must equal the
        ''' ColumnName given in GetTableSchema, or the property will not reach its column.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member. All the names
            ''' below are Shared, so this field exists to meet that rule.
            ''' </summary>
            Public x As Integer
            ''' <summary>
            ''' Shared String fields rather than constants. The properties read their current value
            ''' each time they run.
            ''' </summary>
            Public Shared PK_POCEAbateBensValores As String = "PK_POCEAbateBensValores"
            ''' <summary>
            ''' Used by Fk_AbateBens and Fk_AbateBensHasValue alike, so both look at the same
            ''' column.
            ''' </summary>
            Public Shared Fk_AbateBens As String = "Fk_AbateBens"
            Public Shared ClPatrimonial As String = "ClPatrimonial"
            ''' <summary>
            ''' The ValorAq getter, setter and flag property all go through this one string.
            ''' </summary>
            Public Shared ValorAq As String = "ValorAq"
            Public Shared ContaAmort As String = "ContaAmort"
            Public Shared ValorLiquido As String = "ValorLiquido"
            Public Shared Classe6 As String = "Classe6"
            Public Shared CentroCustos As String = "CentroCustos"
            Public Shared NumAlunos As String = "NumAlunos"
            Public Shared FkInventario As String = "FkInventario"
            Public Shared NumInventario As String = "NumInventario"
            Public Shared Percentagem As String = "Percentagem"
            ''' <summary>
            ''' Matches the CodAbate ColumnName exactly, which is what ties the property to the
            ''' 5-character column.
            ''' </summary>
            Public Shared CodAbate As String = "CodAbate"
            Public Shared DescricaoCodAbate As String = "DescricaoCodAbate"
            Public Shared AmortAnoAnterior As String = "AmortAnoAnterior"
            Public Shared AmortMesAnterior As String = "AmortMesAnterior"
            ''' <summary>
            ''' CodNivel1 through CodNivel5 follow in the same order as in the schema.
            ''' </summary>
            Public Shared CodNivel1 As String = "CodNivel1"
            Public Shared CodNivel2 As String = "CodNivel2"
            Public Shared CodNivel3 As String = "CodNivel3"
            Public Shared CodNivel4 As String = "CodNivel4"
            Public Shared CodNivel5 As String = "CodNivel5"
            Public Shared ContaRefletida As String = "ContaRefletida"
            ''' <summary>
            ''' Nivel1 through Nivel5, matching their ColumnName entries.
            ''' </summary>
            Public Shared Nivel1 As String = "Nivel1"
            Public Shared Nivel2 As String = "Nivel2"
            Public Shared Nivel3 As String = "Nivel3"
            Public Shared Nivel4 As String = "Nivel4"
            Public Shared Nivel5 As String = "Nivel5"
            Public Shared IdEscola As String = "IdEscola"
            Public Shared TipoCusto As String = "TipoCusto"
            Public Shared TipoEnsino As String = "TipoEnsino"
            Public Shared CodigoEscola As String = "CodigoEscola"
            Public Shared NivelEnsino As String = "NivelEnsino"
            ''' <summary>
            ''' The three audit dates are listed here, each used by its DateTime property and its
            ''' HasValue flag.
            ''' </summary>
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
            ''' <summary>
            ''' Last name, as ContaSNC is last in the schema. Only the string values matter here,
            ''' because the order of these fields is not used for indexing.
            ''' </summary>
            Public Shared ContaSNC As String = "ContaSNC"

        End Structure

#End Region
    End Class

End Namespace
