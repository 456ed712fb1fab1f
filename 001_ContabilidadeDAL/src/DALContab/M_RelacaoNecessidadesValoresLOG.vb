Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Class M_RelacaoNecessidadesValoresLOG.
''' </summary>
<Serializable()> _
Public Class M_RelacaoNecessidadesValoresLOG
    Inherits ActiveRecord(Of M_RelacaoNecessidadesValoresLOG)

#Region " Constructors "
    ' <summary>
    ' Initializes a new instance of the <see cref="M_RelacaoNecessidadesValoresLOG" />.
    ' </summary>
    Public Sub New()
        ' SetSQLProps must run first, because the defaults and MarkNew act on the column list that
        ' GetTableSchema builds.
        SetSQLProps()
        ' Schema defaults are applied before MarkNew, so a new record starts with them and Save
        ' inserts it.
        InitSetDefaults()
        ' MarkNew is the last step, once the schema and the defaults are in place. The two
        ' constructors that load a row never call it, and that is what separates an instance meant
        ' for insert from one read from the database.
        MarkNew()
    End Sub
    ' <summary>
    ' Initializes a new instance of the <see cref="M_RelacaoNecessidadesValoresLOG" />.
    ' </summary>
    ' <param name="useDatabaseDefaults">if set to <c>true</c> use database defaults. (Defaults are ignored by default.)</param>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        ' Unlike the parameterless constructor, passing False applies no defaults at all. Passing
        ' True forces the database defaults.
        If useDatabaseDefaults Then ForceDefaults()
        ' MarkNew runs whichever way useDatabaseDefaults is set, so Save inserts the instance in
        ' both cases. Only the starting column values differ: with True they come from
        ' ForceDefaults, and with False nothing has been assigned to any column yet.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wrapper holding a single call to SetDefaults. New(), New(keyID) and New(columnName,
    ''' columnValue) go through it, while New(useDatabaseDefaults) calls ForceDefaults directly or
    ''' sets nothing.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ' <summary>
    ' Initializes a new instance of the <see cref="M_RelacaoNecessidadesValoresLOG" />.
    ' </summary>
    ' <param name="keyID">The key ID.</param>
    Public Sub New(ByVal keyID As Object)
        ' The schema is needed before LoadByKey can build its query.
        SetSQLProps()
        ' The defaults are set before LoadByKey runs, so every column value the load reads
        ' replaces its default, and Save afterwards treats the instance as an existing row.
        InitSetDefaults()
        ' The instance is not marked new, so a later Save updates the loaded row rather than
        ' inserting one.
        LoadByKey(keyID)
    End Sub
    ' <summary>
    ' Initializes a new instance of the <see cref="M_RelacaoNecessidadesValoresLOG" />.
    ' </summary>
    ' <param name="columnName">Name of the column.</param>
    ' <param name="columnValue">The column value.</param>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        ' Defaults come first and the load second, in the same order as New(keyID). columnValue
        ' should match the DbType declared for that column in GetTableSchema, for example an
        ' Integer for FK_Produto or a String for Folio.
        InitSetDefaults()
        ' columnName should be one of the names in Columns. Other strings do not match any column
        ' declared in this schema.
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' CreateQuery and all 37 typed column accessors reach the table through this property and not
    ''' through BaseSchema directly, so whichever of them runs first triggers the build.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' The schema is built on first access. This lets CreateQuery and the typed column
            ' properties work before any instance exists.
            If BaseSchema Is Nothing Then
                ' Runs only while BaseSchema is still Nothing. GetTableSchema assigns it near the
                ' end of its guarded block, so a second call takes the other path.
                SetSQLProps()
            End If
            ' After the first build, each call returns the same table object, and every instance
            ' of the class and every query built by CreateQuery share it.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Protected and Shared, so the constructors, the Schema getter and derived classes can all
    ''' force the build. It does nothing but forward to GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the table description once. The steps are a table named
    ''' M_RelacaoNecessidadesValoresLOG, then 37 column definitions appended in a fixed order, then
    ''' the assignment to BaseSchema and finally the registration with the provider.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' This guard keeps the table from being built and registered more than once. Every
        ' constructor calls SetSQLProps, so without it each new instance would rebuild the column
        ' list.
        If (Not IsSchemaInitialized) Then
            ' Schema
            Dim schema As New TableSchema.Table("M_RelacaoNecessidadesValoresLOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The provider named in the table constructor above must be the same one that receives
            ' the schema at the end of this block, and both use SubSonicProviderContabilidade.
            ' Because the collection starts empty, the Add calls alone decide how many columns
            ' there are and where each sits.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' Queries built from this schema target the dbo schema of the database.
            schema.SchemaName = "dbo"
            ' Columns

            Dim colvarPK_RelacaoNecessidadesValorLOG As New TableSchema.TableColumn(schema)
            ' This name must equal Columns.PK_RelacaoNecessidadesValorLOG, the string that the key
            ' property reads and writes through.
            colvarPK_RelacaoNecessidadesValorLOG.ColumnName = "PK_RelacaoNecessidadesValorLOG"
            ' Int32 fits the Integer type of the key property and of the first parameter of
            ' Update.
            colvarPK_RelacaoNecessidadesValorLOG.DataType = DbType.Int32
            ' MaxLength is 0 for every Int32, Double and DateTime column in this schema. Only the
            ' AnsiString columns give a width: 255, 250, 50 or 10.
            colvarPK_RelacaoNecessidadesValorLOG.MaxLength = 0
            ' The database assigns this value on insert. Insert never sets it, and Update takes it
            ' as its first parameter to find the row.
            colvarPK_RelacaoNecessidadesValorLOG.AutoIncrement = True
            ' The key is the only column declared non-nullable. Every column added after it sets
            ' IsNullable to True, which is why each numeric and date property below reads through
            ' a Nullable type.
            colvarPK_RelacaoNecessidadesValorLOG.IsNullable = False
            ' The single primary key of the table. New(keyID) loads the row through it.
            colvarPK_RelacaoNecessidadesValorLOG.IsPrimaryKey = True
            colvarPK_RelacaoNecessidadesValorLOG.IsForeignKey = False
            colvarPK_RelacaoNecessidadesValorLOG.IsReadOnly = False
            ' First Add, so the key sits at index 0 of Schema.Columns.
            schema.Columns.Add(colvarPK_RelacaoNecessidadesValorLOG)

            ' Index 1. The FK_ prefix here names an Int32 column, which the
            ' FK_RelacaoNecessidadesLOG property reads as a nullable Integer.
            Dim colvarFK_RelacaoNecessidadesLOG As New TableSchema.TableColumn(schema)
            colvarFK_RelacaoNecessidadesLOG.ColumnName = "FK_RelacaoNecessidadesLOG"
            colvarFK_RelacaoNecessidadesLOG.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadesLOG.MaxLength = 0
            colvarFK_RelacaoNecessidadesLOG.AutoIncrement = False
            colvarFK_RelacaoNecessidadesLOG.IsNullable = True
            colvarFK_RelacaoNecessidadesLOG.IsPrimaryKey = False
            ' The FK_ columns are declared IsForeignKey = False, so no related-table accessors
            ' exist for them. This matches the note below that no foreign key tables are defined.
            ' Here they are plain nullable integers.
            colvarFK_RelacaoNecessidadesLOG.IsForeignKey = False
            colvarFK_RelacaoNecessidadesLOG.IsReadOnly = False
            schema.Columns.Add(colvarFK_RelacaoNecessidadesLOG)

            ' Index 2, another nullable Int32, read by the FK_RelacaoNecessidadesValor property.
            Dim colvarFK_RelacaoNecessidadesValor As New TableSchema.TableColumn(schema)
            colvarFK_RelacaoNecessidadesValor.ColumnName = "FK_RelacaoNecessidadesValor"
            colvarFK_RelacaoNecessidadesValor.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadesValor.MaxLength = 0
            colvarFK_RelacaoNecessidadesValor.AutoIncrement = False
            colvarFK_RelacaoNecessidadesValor.IsNullable = True
            colvarFK_RelacaoNecessidadesValor.IsPrimaryKey = False
            colvarFK_RelacaoNecessidadesValor.IsForeignKey = False
            colvarFK_RelacaoNecessidadesValor.IsReadOnly = False
            schema.Columns.Add(colvarFK_RelacaoNecessidadesValor)

            ' Index 3, nullable Int32, read by the FK_RelacaoNecessidadesValorSase property.
            Dim colvarFK_RelacaoNecessidadesValorSase As New TableSchema.TableColumn(schema)
            colvarFK_RelacaoNecessidadesValorSase.ColumnName = "FK_RelacaoNecessidadesValorSase"
            colvarFK_RelacaoNecessidadesValorSase.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadesValorSase.MaxLength = 0
            colvarFK_RelacaoNecessidadesValorSase.AutoIncrement = False
            colvarFK_RelacaoNecessidadesValorSase.IsNullable = True
            colvarFK_RelacaoNecessidadesValorSase.IsPrimaryKey = False
            colvarFK_RelacaoNecessidadesValorSase.IsForeignKey = False
            colvarFK_RelacaoNecessidadesValorSase.IsReadOnly = False
            schema.Columns.Add(colvarFK_RelacaoNecessidadesValorSase)

            ' Index 4, a nullable Int32 read by FK_Produto. The product name is held separately in
            ' NomeProduto at index 5, and neither column is filled from the other.
            Dim colvarFK_Produto As New TableSchema.TableColumn(schema)
            colvarFK_Produto.ColumnName = "FK_Produto"
            colvarFK_Produto.DataType = DbType.Int32
            colvarFK_Produto.MaxLength = 0
            colvarFK_Produto.AutoIncrement = False
            colvarFK_Produto.IsNullable = True
            colvarFK_Produto.IsPrimaryKey = False
            colvarFK_Produto.IsForeignKey = False
            colvarFK_Produto.IsReadOnly = False
            schema.Columns.Add(colvarFK_Produto)

            ' Index 5, the first text column in the list.
            Dim colvarNomeProduto As New TableSchema.TableColumn(schema)
            colvarNomeProduto.ColumnName = "NomeProduto"
            ' AnsiString maps to non-Unicode text. MaxLength must match the width of the database
            ' column, here 255 characters.
            colvarNomeProduto.DataType = DbType.AnsiString
            colvarNomeProduto.MaxLength = 255
            colvarNomeProduto.AutoIncrement = False
            colvarNomeProduto.IsNullable = True
            colvarNomeProduto.IsPrimaryKey = False
            colvarNomeProduto.IsForeignKey = False
            colvarNomeProduto.IsReadOnly = False
            schema.Columns.Add(colvarNomeProduto)

            ' Index 6, the first of the seven Double columns: Quantidade, ValorUnitario,
            ' StockExistente, Iva, ValorTotalComIva, ContratoValor and Saldo.
            Dim colvarQuantidade As New TableSchema.TableColumn(schema)
            colvarQuantidade.ColumnName = "Quantidade"
            ' Because the type is Double, quantities may be fractional, and the matching property
            ' reads through Nullable(Of Double).
            colvarQuantidade.DataType = DbType.Double
            colvarQuantidade.MaxLength = 0
            colvarQuantidade.AutoIncrement = False
            colvarQuantidade.IsNullable = True
            colvarQuantidade.IsPrimaryKey = False
            colvarQuantidade.IsForeignKey = False
            colvarQuantidade.IsReadOnly = False
            schema.Columns.Add(colvarQuantidade)

            ' Index 7, Double.
            Dim colvarValorUnitario As New TableSchema.TableColumn(schema)
            colvarValorUnitario.ColumnName = "ValorUnitario"
            colvarValorUnitario.DataType = DbType.Double
            colvarValorUnitario.MaxLength = 0
            colvarValorUnitario.AutoIncrement = False
            colvarValorUnitario.IsNullable = True
            colvarValorUnitario.IsPrimaryKey = False
            colvarValorUnitario.IsForeignKey = False
            colvarValorUnitario.IsReadOnly = False
            schema.Columns.Add(colvarValorUnitario)

            ' Index 8, Double.
            Dim colvarStockExistente As New TableSchema.TableColumn(schema)
            colvarStockExistente.ColumnName = "StockExistente"
            colvarStockExistente.DataType = DbType.Double
            colvarStockExistente.MaxLength = 0
            colvarStockExistente.AutoIncrement = False
            colvarStockExistente.IsNullable = True
            colvarStockExistente.IsPrimaryKey = False
            colvarStockExistente.IsForeignKey = False
            colvarStockExistente.IsReadOnly = False
            schema.Columns.Add(colvarStockExistente)

            ' Index 9, an Int32 kept next to the Double Iva at index 10. The two columns are
            ' stored independently.
            Dim colvarFK_Iva As New TableSchema.TableColumn(schema)
            colvarFK_Iva.ColumnName = "FK_Iva"
            colvarFK_Iva.DataType = DbType.Int32
            colvarFK_Iva.MaxLength = 0
            colvarFK_Iva.AutoIncrement = False
            colvarFK_Iva.IsNullable = True
            colvarFK_Iva.IsPrimaryKey = False
            colvarFK_Iva.IsForeignKey = False
            colvarFK_Iva.IsReadOnly = False
            schema.Columns.Add(colvarFK_Iva)

            ' Index 10, Double.
            Dim colvarIva As New TableSchema.TableColumn(schema)
            colvarIva.ColumnName = "Iva"
            colvarIva.DataType = DbType.Double
            colvarIva.MaxLength = 0
            colvarIva.AutoIncrement = False
            colvarIva.IsNullable = True
            colvarIva.IsPrimaryKey = False
            colvarIva.IsForeignKey = False
            colvarIva.IsReadOnly = False
            schema.Columns.Add(colvarIva)

            ' Index 11, Double. The total is stored as its own column, and nothing in this class
            ' derives it from Quantidade, ValorUnitario or Iva.
            Dim colvarValorTotalComIva As New TableSchema.TableColumn(schema)
            colvarValorTotalComIva.ColumnName = "ValorTotalComIva"
            colvarValorTotalComIva.DataType = DbType.Double
            colvarValorTotalComIva.MaxLength = 0
            colvarValorTotalComIva.AutoIncrement = False
            colvarValorTotalComIva.IsNullable = True
            colvarValorTotalComIva.IsPrimaryKey = False
            colvarValorTotalComIva.IsForeignKey = False
            colvarValorTotalComIva.IsReadOnly = False
            schema.Columns.Add(colvarValorTotalComIva)

            ' Index 12, Int32, followed by the text column Folio at index 13.
            Dim colvarFK_Folio As New TableSchema.TableColumn(schema)
            colvarFK_Folio.ColumnName = "FK_Folio"
            colvarFK_Folio.DataType = DbType.Int32
            colvarFK_Folio.MaxLength = 0
            colvarFK_Folio.AutoIncrement = False
            colvarFK_Folio.IsNullable = True
            colvarFK_Folio.IsPrimaryKey = False
            colvarFK_Folio.IsForeignKey = False
            colvarFK_Folio.IsReadOnly = False
            schema.Columns.Add(colvarFK_Folio)

            ' Index 13, AnsiString of up to 255 characters.
            Dim colvarFolio As New TableSchema.TableColumn(schema)
            colvarFolio.ColumnName = "Folio"
            colvarFolio.DataType = DbType.AnsiString
            colvarFolio.MaxLength = 255
            colvarFolio.AutoIncrement = False
            colvarFolio.IsNullable = True
            colvarFolio.IsPrimaryKey = False
            colvarFolio.IsForeignKey = False
            colvarFolio.IsReadOnly = False
            schema.Columns.Add(colvarFolio)

            ' Index 14, Int32, followed by the text column ClassificacaoEconomica at index 15.
            Dim colvarFK_ClassificacaoEconomica As New TableSchema.TableColumn(schema)
            colvarFK_ClassificacaoEconomica.ColumnName = "FK_ClassificacaoEconomica"
            colvarFK_ClassificacaoEconomica.DataType = DbType.Int32
            colvarFK_ClassificacaoEconomica.MaxLength = 0
            colvarFK_ClassificacaoEconomica.AutoIncrement = False
            colvarFK_ClassificacaoEconomica.IsNullable = True
            colvarFK_ClassificacaoEconomica.IsPrimaryKey = False
            colvarFK_ClassificacaoEconomica.IsForeignKey = False
            colvarFK_ClassificacaoEconomica.IsReadOnly = False
            schema.Columns.Add(colvarFK_ClassificacaoEconomica)

            ' Index 15, AnsiString of up to 255 characters.
            Dim colvarClassificacaoEconomica As New TableSchema.TableColumn(schema)
            colvarClassificacaoEconomica.ColumnName = "ClassificacaoEconomica"
            colvarClassificacaoEconomica.DataType = DbType.AnsiString
            colvarClassificacaoEconomica.MaxLength = 255
            colvarClassificacaoEconomica.AutoIncrement = False
            colvarClassificacaoEconomica.IsNullable = True
            colvarClassificacaoEconomica.IsPrimaryKey = False
            colvarClassificacaoEconomica.IsForeignKey = False
            colvarClassificacaoEconomica.IsReadOnly = False
            schema.Columns.Add(colvarClassificacaoEconomica)

            ' Index 16, the first of the three 10-character text columns.
            Dim colvarCabimentacao As New TableSchema.TableColumn(schema)
            colvarCabimentacao.ColumnName = "Cabimentacao"
            colvarCabimentacao.DataType = DbType.AnsiString
            ' Cabimentacao, Autorizacao and Economato allow only 10 characters, far fewer than the
            ' 255 of most other text columns.
            colvarCabimentacao.MaxLength = 10
            colvarCabimentacao.AutoIncrement = False
            colvarCabimentacao.IsNullable = True
            colvarCabimentacao.IsPrimaryKey = False
            colvarCabimentacao.IsForeignKey = False
            colvarCabimentacao.IsReadOnly = False
            schema.Columns.Add(colvarCabimentacao)

            ' Index 17, AnsiString limited to 10 characters like Cabimentacao.
            Dim colvarAutorizacao As New TableSchema.TableColumn(schema)
            colvarAutorizacao.ColumnName = "Autorizacao"
            colvarAutorizacao.DataType = DbType.AnsiString
            colvarAutorizacao.MaxLength = 10
            colvarAutorizacao.AutoIncrement = False
            colvarAutorizacao.IsNullable = True
            colvarAutorizacao.IsPrimaryKey = False
            colvarAutorizacao.IsForeignKey = False
            colvarAutorizacao.IsReadOnly = False
            schema.Columns.Add(colvarAutorizacao)

            ' Index 18. Despite the FK_ in its name, this column is AnsiString and not Int32, so
            ' its property is a String with no HasValue pair.
            Dim colvarLista_FK_Encargo As New TableSchema.TableColumn(schema)
            colvarLista_FK_Encargo.ColumnName = "Lista_FK_Encargo"
            colvarLista_FK_Encargo.DataType = DbType.AnsiString
            colvarLista_FK_Encargo.MaxLength = 255
            colvarLista_FK_Encargo.AutoIncrement = False
            colvarLista_FK_Encargo.IsNullable = True
            colvarLista_FK_Encargo.IsPrimaryKey = False
            colvarLista_FK_Encargo.IsForeignKey = False
            colvarLista_FK_Encargo.IsReadOnly = False
            schema.Columns.Add(colvarLista_FK_Encargo)

            ' Index 19, AnsiString of up to 255 characters.
            Dim colvarNumerosRDF As New TableSchema.TableColumn(schema)
            colvarNumerosRDF.ColumnName = "NumerosRDF"
            colvarNumerosRDF.DataType = DbType.AnsiString
            colvarNumerosRDF.MaxLength = 255
            colvarNumerosRDF.AutoIncrement = False
            colvarNumerosRDF.IsNullable = True
            colvarNumerosRDF.IsPrimaryKey = False
            colvarNumerosRDF.IsForeignKey = False
            colvarNumerosRDF.IsReadOnly = False
            schema.Columns.Add(colvarNumerosRDF)

            ' Index 20, the third 10-character AnsiString column.
            Dim colvarEconomato As New TableSchema.TableColumn(schema)
            colvarEconomato.ColumnName = "Economato"
            colvarEconomato.DataType = DbType.AnsiString
            colvarEconomato.MaxLength = 10
            colvarEconomato.AutoIncrement = False
            colvarEconomato.IsNullable = True
            colvarEconomato.IsPrimaryKey = False
            colvarEconomato.IsForeignKey = False
            colvarEconomato.IsReadOnly = False
            schema.Columns.Add(colvarEconomato)

            ' Index 21, Int32, followed by the six Contrato columns at indexes 22 to 27.
            Dim colvarFK_Contrato As New TableSchema.TableColumn(schema)
            colvarFK_Contrato.ColumnName = "FK_Contrato"
            colvarFK_Contrato.DataType = DbType.Int32
            colvarFK_Contrato.MaxLength = 0
            colvarFK_Contrato.AutoIncrement = False
            colvarFK_Contrato.IsNullable = True
            colvarFK_Contrato.IsPrimaryKey = False
            colvarFK_Contrato.IsForeignKey = False
            colvarFK_Contrato.IsReadOnly = False
            schema.Columns.Add(colvarFK_Contrato)

            ' Index 22, AnsiString of up to 255 characters. Indexes 23 to 26 use the same type and
            ' width.
            Dim colvarContratoEntidade As New TableSchema.TableColumn(schema)
            colvarContratoEntidade.ColumnName = "ContratoEntidade"
            colvarContratoEntidade.DataType = DbType.AnsiString
            colvarContratoEntidade.MaxLength = 255
            colvarContratoEntidade.AutoIncrement = False
            colvarContratoEntidade.IsNullable = True
            colvarContratoEntidade.IsPrimaryKey = False
            colvarContratoEntidade.IsForeignKey = False
            colvarContratoEntidade.IsReadOnly = False
            schema.Columns.Add(colvarContratoEntidade)

            Dim colvarContratoTipoContrato As New TableSchema.TableColumn(schema)
            colvarContratoTipoContrato.ColumnName = "ContratoTipoContrato"
            colvarContratoTipoContrato.DataType = DbType.AnsiString
            colvarContratoTipoContrato.MaxLength = 255
            colvarContratoTipoContrato.AutoIncrement = False
            colvarContratoTipoContrato.IsNullable = True
            colvarContratoTipoContrato.IsPrimaryKey = False
            colvarContratoTipoContrato.IsForeignKey = False
            colvarContratoTipoContrato.IsReadOnly = False
            schema.Columns.Add(colvarContratoTipoContrato)

            Dim colvarContratoTipoProcedimento As New TableSchema.TableColumn(schema)
            colvarContratoTipoProcedimento.ColumnName = "ContratoTipoProcedimento"
            colvarContratoTipoProcedimento.DataType = DbType.AnsiString
            colvarContratoTipoProcedimento.MaxLength = 255
            colvarContratoTipoProcedimento.AutoIncrement = False
            colvarContratoTipoProcedimento.IsNullable = True
            colvarContratoTipoProcedimento.IsPrimaryKey = False
            colvarContratoTipoProcedimento.IsForeignKey = False
            colvarContratoTipoProcedimento.IsReadOnly = False
            schema.Columns.Add(colvarContratoTipoProcedimento)

            Dim colvarContratoProcedimento As New TableSchema.TableColumn(schema)
            colvarContratoProcedimento.ColumnName = "ContratoProcedimento"
            colvarContratoProcedimento.DataType = DbType.AnsiString
            colvarContratoProcedimento.MaxLength = 255
            colvarContratoProcedimento.AutoIncrement = False
            colvarContratoProcedimento.IsNullable = True
            colvarContratoProcedimento.IsPrimaryKey = False
            colvarContratoProcedimento.IsForeignKey = False
            colvarContratoProcedimento.IsReadOnly = False
            schema.Columns.Add(colvarContratoProcedimento)

            Dim colvarContratoObjetoContrato As New TableSchema.TableColumn(schema)
            colvarContratoObjetoContrato.ColumnName = "ContratoObjetoContrato"
            colvarContratoObjetoContrato.DataType = DbType.AnsiString
            colvarContratoObjetoContrato.MaxLength = 255
            colvarContratoObjetoContrato.AutoIncrement = False
            colvarContratoObjetoContrato.IsNullable = True
            colvarContratoObjetoContrato.IsPrimaryKey = False
            colvarContratoObjetoContrato.IsForeignKey = False
            colvarContratoObjetoContrato.IsReadOnly = False
            schema.Columns.Add(colvarContratoObjetoContrato)

            ' Index 27, the only Double among the Contrato columns.
            Dim colvarContratoValor As New TableSchema.TableColumn(schema)
            colvarContratoValor.ColumnName = "ContratoValor"
            colvarContratoValor.DataType = DbType.Double
            colvarContratoValor.MaxLength = 0
            colvarContratoValor.AutoIncrement = False
            colvarContratoValor.IsNullable = True
            colvarContratoValor.IsPrimaryKey = False
            colvarContratoValor.IsForeignKey = False
            colvarContratoValor.IsReadOnly = False
            schema.Columns.Add(colvarContratoValor)

            ' Index 28, the first of the three DateTime columns. ModifiedOn is at 30 and DeletedOn
            ' at 32, with a 250-character name column after each.
            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            ' Index 29, the text column paired with CreatedOn.
            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' CreatedBy, ModifiedBy and DeletedBy allow 250 characters.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            ' Index 30, DateTime.
            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            ' Index 31, AnsiString of up to 250 characters.
            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Index 32, DateTime.
            Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            ' Index 33, the last of the six audit columns that begin at index 28.
            Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' Index 34, the last Double column.
            Dim colvarSaldo As New TableSchema.TableColumn(schema)
            colvarSaldo.ColumnName = "Saldo"
            colvarSaldo.DataType = DbType.Double
            colvarSaldo.MaxLength = 0
            colvarSaldo.AutoIncrement = False
            colvarSaldo.IsNullable = True
            colvarSaldo.IsPrimaryKey = False
            colvarSaldo.IsForeignKey = False
            colvarSaldo.IsReadOnly = False
            schema.Columns.Add(colvarSaldo)

            ' Index 35, one of the two 50-character text columns.
            Dim colvarFF As New TableSchema.TableColumn(schema)
            colvarFF.ColumnName = "FF"
            colvarFF.DataType = DbType.AnsiString
            ' FF and Ativ allow 50 characters.
            colvarFF.MaxLength = 50
            colvarFF.AutoIncrement = False
            colvarFF.IsNullable = True
            colvarFF.IsPrimaryKey = False
            colvarFF.IsForeignKey = False
            colvarFF.IsReadOnly = False
            schema.Columns.Add(colvarFF)

            ' Index 36, the last column, so the typed accessors stop at Schema.Columns(36).
            Dim colvarAtiv As New TableSchema.TableColumn(schema)
            colvarAtiv.ColumnName = "Ativ"
            colvarAtiv.DataType = DbType.AnsiString
            colvarAtiv.MaxLength = 50
            colvarAtiv.AutoIncrement = False
            colvarAtiv.IsNullable = True
            colvarAtiv.IsPrimaryKey = False
            colvarAtiv.IsForeignKey = False
            colvarAtiv.IsReadOnly = False
            schema.Columns.Add(colvarAtiv)

            ' Once BaseSchema is set, the Schema property returns it directly instead of calling
            ' SetSQLProps again.
            BaseSchema = schema
            ' Add this schema to the provider.
            ' So we can query it, and also with the _All data class.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RelacaoNecessidadesValoresLOG", schema)
        End If
    End Sub


    ''' <summary>
    ''' The returned Query is not cached. Two calls give two independent queries, both built over
    ''' the same shared schema object.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query over this table and builds the schema first if no instance
        ' has done so yet.
        Return New Query(Schema)
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' The key serializes as an XML attribute like every other column property. It has no HasValue
    ''' companion because its column is the only non-nullable one.
    ''' </summary>
    <XmlAttribute("PK_RelacaoNecessidadesValorLOG")> _
    Public Property PK_RelacaoNecessidadesValorLOG() As Integer
        Get
            ' Read as a plain Integer, not through Nullable(Of Integer) and GetValueOrDefault as
            ' the other Int32 columns are.
            Return GetColumnValue(Of Integer)(Columns.PK_RelacaoNecessidadesValorLOG)
        End Get
        Set(ByVal Value As Integer)
            ' Visual Basic ignores case, so value here is the same identifier as the Value
            ' parameter. The setters in this class spell it either way.
            SetColumnValue(Columns.PK_RelacaoNecessidadesValorLOG, value)
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidadesLOG")> _
    Public Property FK_RelacaoNecessidadesLOG() As Integer
        Get
            ' A null column reads as 0, so 0 cannot tell a missing reference from a stored zero.
            ' Check FK_RelacaoNecessidadesLOGHasValue for that. Every nullable Integer and Double
            ' property here follows the same rule.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer assigned here, 0 included, leaves the column non-null. The HasValue
            ' setter is the only property that can make it null again.
            SetColumnValue(Columns.FK_RelacaoNecessidadesLOG, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of serialization, so XML carries only
    ''' FK_RelacaoNecessidadesLOG. A null column is written as 0, and the null is lost when the XML
    ''' is read back. The same holds for every HasValue property in this class.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesLOGHasValue() As Boolean
        Get
            ' Computed from the column on every read, with no field of its own, so it always
            ' agrees with what the value property sees.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG).HasValue
        End Get
        Set(ByVal Value As Boolean)
            ' False always clears the column to null. True fills the column with 0 only when it is
            ' null and leaves an existing value untouched. For example, setting True on a column
            ' that holds 15 keeps 15, while on a null column it stores 0.
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG)
            If (Not value) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesLOG, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                ' Reached only when value is True and the column is null. Because value is already
                ' known to be True here, the And test reduces to the null check.
                SetColumnValue(Columns.FK_RelacaoNecessidadesLOG, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidadesValor")> _
    Public Property FK_RelacaoNecessidadesValor() As Integer
        Get
            ' Example: a null column gives 0, and a stored 42 gives 42. Only
            ' FK_RelacaoNecessidadesValorHasValue tells the null case apart from a stored 0.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValor).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadesValor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesValorHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValor).HasValue
        End Get
        Set(ByVal Value As Boolean)
            ' The current value is read before branching, but only the True branch uses it.
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValor)
            If (Not value) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesValor, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                ' A second True on the same instance does nothing, because after the first one the
                ' column holds 0 and is no longer null.
                SetColumnValue(Columns.FK_RelacaoNecessidadesValor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidadesValorSase")> _
    Public Property FK_RelacaoNecessidadesValorSase() As Integer
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValorSase).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadesValorSase, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesValorSaseHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValorSase).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValorSase)
            If (Not value) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesValorSase, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                ' Example: a null column set True reads 0 with HasValue True. Setting False
                ' afterwards makes HasValue False again, while the getter still reads 0.
                SetColumnValue(Columns.FK_RelacaoNecessidadesValorSase, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Produto")> _
    Public Property FK_Produto() As Integer
        Get
            ' A test such as FK_Produto > 0 treats a null reference and a stored 0 alike, since
            ' both arrive here as 0.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            ' The product name in NomeProduto is not touched by this setter, so the two columns
            ' change independently.
            SetColumnValue(Columns.FK_Produto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ProdutoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto)
            If (Not value) Then
                SetColumnValue(Columns.FK_Produto, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.FK_Produto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NomeProduto")> _
    Public Property NomeProduto() As String
        Get
            ' String columns have no HasValue pair and no default put in place of null, unlike the
            ' numeric and date getters. Callers must test the returned string themselves.
            Return GetColumnValue(Of String)(Columns.NomeProduto)
        End Get
        Set(ByVal Value As String)
            ' This setter does no length check of its own. The 255-character width is declared
            ' only in the schema.
            SetColumnValue(Columns.NomeProduto, value)
        End Set
    End Property

    <XmlAttribute("Quantidade")> _
    Public Property Quantidade() As Double
        Get
            ' Quantidade, ValorUnitario, StockExistente, Iva, ValorTotalComIva, ContratoValor and
            ' Saldo are Doubles that read as 0 when null. A line with no quantity and a line with
            ' quantity 0 look alike here unless QuantidadeHasValue is checked.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Quantidade).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            ' Assigning 0 is not the same as clearing. After this setter runs with 0,
            ' QuantidadeHasValue reads True, while after QuantidadeHasValue = False it reads
            ' False, yet Quantidade reads 0 both times.
            SetColumnValue(Columns.Quantidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property QuantidadeHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Quantidade).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Quantidade)
            If (Not value) Then
                SetColumnValue(Columns.Quantidade, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.Quantidade, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorUnitario")> _
    Public Property ValorUnitario() As Double
        Get
            ' Independent of Quantidade. Setting one never changes the other or ValorTotalComIva.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorUnitario).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.ValorUnitario, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorUnitarioHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorUnitario).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorUnitario)
            If (Not value) Then
                SetColumnValue(Columns.ValorUnitario, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.ValorUnitario, 0)
            End If
        End Set
    End Property

    <XmlAttribute("StockExistente")> _
    Public Property StockExistente() As Double
        Get
            ' A Double like Quantidade, so a stock level of 0 and an unknown stock both read 0
            ' here. StockExistenteHasValue is the only way to tell them apart.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.StockExistente).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.StockExistente, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property StockExistenteHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.StockExistente).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.StockExistente)
            If (Not value) Then
                SetColumnValue(Columns.StockExistente, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.StockExistente, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Iva")> _
    Public Property FK_Iva() As Integer
        Get
            ' FK_Iva and Iva are separate columns, and assigning one leaves the other unchanged.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Iva).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.FK_Iva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_IvaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Iva).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Iva)
            If (Not value) Then
                SetColumnValue(Columns.FK_Iva, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.FK_Iva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Iva")> _
    Public Property Iva() As Double
        Get
            ' A null Iva and a stored Iva of 0 both read 0 here and differ only in IvaHasValue.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Iva).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.Iva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property IvaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Iva).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Iva)
            If (Not value) Then
                SetColumnValue(Columns.Iva, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.Iva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorTotalComIva")> _
    Public Property ValorTotalComIva() As Double
        Get
            ' Stored as assigned. For example, after Quantidade is set to 2 and ValorUnitario to
            ' 10, this still reads whatever was last assigned to it, or 0 if the column is null.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorTotalComIva).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.ValorTotalComIva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorTotalComIvaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorTotalComIva).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorTotalComIva)
            If (Not value) Then
                SetColumnValue(Columns.ValorTotalComIva, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.ValorTotalComIva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Folio")> _
    Public Property FK_Folio() As Integer
        Get
            ' An Int32 reference read as 0 when null. The text in Folio is a separate column that
            ' this property never reads or writes.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Folio).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.FK_Folio, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolioHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Folio).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Folio)
            If (Not value) Then
                SetColumnValue(Columns.FK_Folio, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.FK_Folio, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Folio")> _
    Public Property Folio() As String
        Get
            Return GetColumnValue(Of String)(Columns.Folio)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.Folio, value)
        End Set
    End Property

    <XmlAttribute("FK_ClassificacaoEconomica")> _
    Public Property FK_ClassificacaoEconomica() As Integer
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ClassificacaoEconomica).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.FK_ClassificacaoEconomica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ClassificacaoEconomicaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ClassificacaoEconomica).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ClassificacaoEconomica)
            If (Not value) Then
                SetColumnValue(Columns.FK_ClassificacaoEconomica, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.FK_ClassificacaoEconomica, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ClassificacaoEconomica")> _
    Public Property ClassificacaoEconomica() As String
        Get
            Return GetColumnValue(Of String)(Columns.ClassificacaoEconomica)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ClassificacaoEconomica, value)
        End Set
    End Property

    <XmlAttribute("Cabimentacao")> _
    Public Property Cabimentacao() As String
        Get
            ' Cabimentacao, Autorizacao and Economato are exposed as plain Strings. Their
            ' 10-character limit appears only in the schema.
            Return GetColumnValue(Of String)(Columns.Cabimentacao)
        End Get
        Set(ByVal Value As String)
            ' A string longer than 10 characters exceeds the width declared for this column in
            ' GetTableSchema.
            SetColumnValue(Columns.Cabimentacao, value)
        End Set
    End Property

    <XmlAttribute("Autorizacao")> _
    Public Property Autorizacao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Autorizacao)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.Autorizacao, value)
        End Set
    End Property

    <XmlAttribute("Lista_FK_Encargo")> _
    Public Property Lista_FK_Encargo() As String
        Get
            ' The whole list is kept as one string. This class neither splits it nor checks its
            ' entries against any other column.
            Return GetColumnValue(Of String)(Columns.Lista_FK_Encargo)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.Lista_FK_Encargo, value)
        End Set
    End Property

    <XmlAttribute("NumerosRDF")> _
    Public Property NumerosRDF() As String
        Get
            ' Stored as one string of up to 255 characters, and nothing in this class reads its
            ' contents.
            Return GetColumnValue(Of String)(Columns.NumerosRDF)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.NumerosRDF, value)
        End Set
    End Property

    <XmlAttribute("Economato")> _
    Public Property Economato() As String
        Get
            Return GetColumnValue(Of String)(Columns.Economato)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.Economato, value)
        End Set
    End Property

    <XmlAttribute("FK_Contrato")> _
    Public Property FK_Contrato() As Integer
        Get
            ' Read as 0 when null, like the other Int32 references. The Contrato text and value
            ' columns that follow are separate and are not filled from it here.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Contrato).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.FK_Contrato, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContratoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Contrato).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Contrato)
            If (Not value) Then
                SetColumnValue(Columns.FK_Contrato, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.FK_Contrato, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ContratoEntidade")> _
    Public Property ContratoEntidade() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContratoEntidade)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ContratoEntidade, value)
        End Set
    End Property

    <XmlAttribute("ContratoTipoContrato")> _
    Public Property ContratoTipoContrato() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContratoTipoContrato)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ContratoTipoContrato, value)
        End Set
    End Property

    <XmlAttribute("ContratoTipoProcedimento")> _
    Public Property ContratoTipoProcedimento() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContratoTipoProcedimento)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ContratoTipoProcedimento, value)
        End Set
    End Property

    <XmlAttribute("ContratoProcedimento")> _
    Public Property ContratoProcedimento() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContratoProcedimento)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ContratoProcedimento, value)
        End Set
    End Property

    <XmlAttribute("ContratoObjetoContrato")> _
    Public Property ContratoObjetoContrato() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContratoObjetoContrato)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ContratoObjetoContrato, value)
        End Set
    End Property

    <XmlAttribute("ContratoValor")> _
    Public Property ContratoValor() As Double
        Get
            ' ContratoValor is the only Double among the Contrato columns and is read as 0 when
            ' null.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ContratoValor).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.ContratoValor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ContratoValorHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.ContratoValor).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ContratoValor)
            If (Not value) Then
                SetColumnValue(Columns.ContratoValor, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.ContratoValor, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer writes what the getter returns, so a null CreatedOn appears in XML as
    ''' 1900-01-01. Reading that XML back stores 1900-01-01 as a real, non-null date.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as 1 January 1900 rather than DateTime.MinValue. CreatedOnHasValue
            ' is the only way to tell a null column from a stored 1900-01-01.
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal Value As DateTime)
            ' The given date is stored as is, so assigning 1900-01-01 makes the column non-null
            ' even though the getter returns the same date as for null.
            SetColumnValue(Columns.CreatedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If (Not value) Then
                ' Clearing stores Nothing, and the getter then yields 1900-01-01 again.
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                ' Setting True on a null date stores the same 1900-01-01 the getter already
                ' returns. The visible value does not change, but the column stops being null.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Insert and Update assign this from their varCreatedBy argument, which is separate
            ' from the user name they pass to Save.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.CreatedBy, Value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Reads 1900-01-01 when null, the same default used by CreatedOn and DeletedOn.
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal Value As DateTime)
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                ' Stores 1900-01-01 as a real value. Afterwards only ModifiedOnHasValue = False
                ' can turn the column back to null, because the ModifiedOn setter takes a
                ' non-nullable DateTime.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ModifiedBy, Value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' Like the other dates, this reads 1900-01-01 when null. Test DeletedOnHasValue rather
            ' than comparing dates to see whether a deletion date was recorded.
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal Value As DateTime)
            SetColumnValue(Columns.DeletedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If (Not value) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                ' Setting DeletedOnHasValue to True on a null column records 1900-01-01 as a
                ' deletion date, and DeletedOnHasValue then reads True.
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.DeletedBy, Value)
        End Set
    End Property

    <XmlAttribute("Saldo")> _
    Public Property Saldo() As Double
        Get
            ' Nothing in this class computes Saldo from the other amounts. The column holds what
            ' was assigned, and a null reads 0.
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Saldo).GetValueOrDefault(0)
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.Saldo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoHasValue() As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Double))(Columns.Saldo).HasValue
        End Get
        Set(ByVal Value As Boolean)
            Dim hasValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Saldo)
            If (Not value) Then
                SetColumnValue(Columns.Saldo, Nothing)
            ElseIf (value And (Not hasValue.HasValue)) Then
                SetColumnValue(Columns.Saldo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FF")> _
    Public Property FF() As String
        Get
            ' FF and Ativ are the two 50-character text columns and the last two in the schema.
            Return GetColumnValue(Of String)(Columns.FF)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.FF, value)
        End Set
    End Property

    <XmlAttribute("Ativ")> _
    Public Property Ativ() As String
        Get
            Return GetColumnValue(Of String)(Columns.Ativ)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.Ativ, value)
        End Set
    End Property

#End Region


    ' no foreign key tables defined (0)



    ' no ManyToMany tables defined (0)


#Region " ObjectDataSource support "

    ' <summary>
    ' Inserts a record, can be used with the Object Data Source
    ' </summary>
    Public Shared Sub Insert(ByVal varFK_RelacaoNecessidadesLOG As Integer, ByVal varFK_RelacaoNecessidadesValor As Integer, ByVal varFK_RelacaoNecessidadesValorSase As Integer, ByVal varFK_Produto As Integer, ByVal varNomeProduto As String, ByVal varQuantidade As Double, ByVal varValorUnitario As Double, ByVal varStockExistente As Double, ByVal varFK_Iva As Integer, ByVal varIva As Double, ByVal varValorTotalComIva As Double, ByVal varFK_Folio As Integer, ByVal varFolio As String, ByVal varFK_ClassificacaoEconomica As Integer, ByVal varClassificacaoEconomica As String, ByVal varCabimentacao As String, ByVal varAutorizacao As String, ByVal varLista_FK_Encargo As String, ByVal varNumerosRDF As String, ByVal varEconomato As String, ByVal varFK_Contrato As Integer, ByVal varContratoEntidade As String, ByVal varContratoTipoContrato As String, ByVal varContratoTipoProcedimento As String, ByVal varContratoProcedimento As String, ByVal varContratoObjetoContrato As String, ByVal varContratoValor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varSaldo As Double, ByVal varFF As String, ByVal varAtiv As String)
        ' New() applies the schema defaults and marks the item new, so the Save below inserts a
        ' row.
        Dim item As New M_RelacaoNecessidadesValoresLOG()

        ' The key is left unset because the column is auto-increment and the database assigns it.
        ' Every numeric and date parameter is non-nullable, so this method never leaves those
        ' columns null. A 0 or 1900-01-01 argument is stored as that value. To keep a column null,
        ' build an instance and set its HasValue property to False before saving.
        item.FK_RelacaoNecessidadesLOG = varFK_RelacaoNecessidadesLOG

        ' Each assignment only records the value on the item. Nothing reaches the database until
        ' the Save call at the end, so the order of these lines has no effect on the stored row.
        item.FK_RelacaoNecessidadesValor = varFK_RelacaoNecessidadesValor

        item.FK_RelacaoNecessidadesValorSase = varFK_RelacaoNecessidadesValorSase

        item.FK_Produto = varFK_Produto

        ' String arguments may be Nothing, the same value the HasValue setters use to clear a
        ' column.
        item.NomeProduto = varNomeProduto

        ' Quantidade is always assigned, so the saved row's Quantidade is non-null even when 0 is
        ' passed.
        item.Quantidade = varQuantidade

        item.ValorUnitario = varValorUnitario

        item.StockExistente = varStockExistente

        item.FK_Iva = varFK_Iva

        item.Iva = varIva

        ' The caller supplies the total, and Insert does not compare it with varQuantidade,
        ' varValorUnitario or varIva.
        item.ValorTotalComIva = varValorTotalComIva

        item.FK_Folio = varFK_Folio

        item.Folio = varFolio

        item.FK_ClassificacaoEconomica = varFK_ClassificacaoEconomica

        item.ClassificacaoEconomica = varClassificacaoEconomica

        item.Cabimentacao = varCabimentacao

        item.Autorizacao = varAutorizacao

        item.Lista_FK_Encargo = varLista_FK_Encargo

        item.NumerosRDF = varNumerosRDF

        item.Economato = varEconomato

        item.FK_Contrato = varFK_Contrato

        item.ContratoEntidade = varContratoEntidade

        item.ContratoTipoContrato = varContratoTipoContrato

        item.ContratoTipoProcedimento = varContratoTipoProcedimento

        item.ContratoProcedimento = varContratoProcedimento

        item.ContratoObjetoContrato = varContratoObjetoContrato

        item.ContratoValor = varContratoValor

        ' A caller with no creation date still has to pass one. Passing 1900-01-01 stores a
        ' non-null date that the CreatedOn getter cannot tell from null.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' DeletedOn and DeletedBy are written as well, so every row inserted here carries some
        ' DeletedOn date, whatever value the caller passes.
        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.Saldo = varSaldo

        item.FF = varFF

        ' Ativ is the last of 36 assignments, one for each parameter. They follow the column order
        ' of GetTableSchema with the key left out.
        item.Ativ = varAtiv


        ' Inside an ASP.NET request, the request user's name is passed to Save. Outside a request,
        ' such as a service or a test, HttpContext.Current is Nothing and the thread principal's
        ' name is used instead.
        If System.Web.HttpContext.Current IsNot Nothing Then
            ' The name passed to Save is separate from varCreatedBy and varModifiedBy, which were
            ' already assigned to their columns above.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ' <summary>
    ' Updates a record, can be used with the Object Data Source
    ' </summary>
    Public Shared Sub Update(ByVal varPK_RelacaoNecessidadesValorLOG As Integer, ByVal varFK_RelacaoNecessidadesLOG As Integer, ByVal varFK_RelacaoNecessidadesValor As Integer, ByVal varFK_RelacaoNecessidadesValorSase As Integer, ByVal varFK_Produto As Integer, ByVal varNomeProduto As String, ByVal varQuantidade As Double, ByVal varValorUnitario As Double, ByVal varStockExistente As Double, ByVal varFK_Iva As Integer, ByVal varIva As Double, ByVal varValorTotalComIva As Double, ByVal varFK_Folio As Integer, ByVal varFolio As String, ByVal varFK_ClassificacaoEconomica As Integer, ByVal varClassificacaoEconomica As String, ByVal varCabimentacao As String, ByVal varAutorizacao As String, ByVal varLista_FK_Encargo As String, ByVal varNumerosRDF As String, ByVal varEconomato As String, ByVal varFK_Contrato As Integer, ByVal varContratoEntidade As String, ByVal varContratoTipoContrato As String, ByVal varContratoTipoProcedimento As String, ByVal varContratoProcedimento As String, ByVal varContratoObjetoContrato As String, ByVal varContratoValor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varSaldo As Double, ByVal varFF As String, ByVal varAtiv As String)
        ' New() applies the schema defaults before the arguments overwrite every column.
        Dim item As New M_RelacaoNecessidadesValoresLOG()

        ' The row is not loaded from the database first, so none of its stored values are kept.
        ' Every argument, including the audit dates and names, is the value assigned to its
        ' column, and a caller that passes only the changed fields overwrites the rest.
        item.PK_RelacaoNecessidadesValorLOG = varPK_RelacaoNecessidadesValorLOG

        ' As in Insert, these assignments only change the item in memory. The key assigned on the
        ' line above stays as set, and nothing is written before Save.
        item.FK_RelacaoNecessidadesLOG = varFK_RelacaoNecessidadesLOG

        item.FK_RelacaoNecessidadesValor = varFK_RelacaoNecessidadesValor

        item.FK_RelacaoNecessidadesValorSase = varFK_RelacaoNecessidadesValorSase

        item.FK_Produto = varFK_Produto

        item.NomeProduto = varNomeProduto

        item.Quantidade = varQuantidade

        item.ValorUnitario = varValorUnitario

        item.StockExistente = varStockExistente

        item.FK_Iva = varFK_Iva

        item.Iva = varIva

        item.ValorTotalComIva = varValorTotalComIva

        item.FK_Folio = varFK_Folio

        item.Folio = varFolio

        item.FK_ClassificacaoEconomica = varFK_ClassificacaoEconomica

        item.ClassificacaoEconomica = varClassificacaoEconomica

        item.Cabimentacao = varCabimentacao

        item.Autorizacao = varAutorizacao

        item.Lista_FK_Encargo = varLista_FK_Encargo

        item.NumerosRDF = varNumerosRDF

        item.Economato = varEconomato

        item.FK_Contrato = varFK_Contrato

        item.ContratoEntidade = varContratoEntidade

        item.ContratoTipoContrato = varContratoTipoContrato

        item.ContratoTipoProcedimento = varContratoTipoProcedimento

        item.ContratoProcedimento = varContratoProcedimento

        item.ContratoObjetoContrato = varContratoObjetoContrato

        item.ContratoValor = varContratoValor

        ' For example, passing 1900-01-01 for varCreatedOn replaces the stored creation date with
        ' a non-null 1900-01-01.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' DeletedOn is always overwritten, and no parameter lets it stay null.
        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.Saldo = varSaldo

        item.FF = varFF

        ' Ativ is the last of 37 assignments: the key plus the same 36 columns that Insert takes,
        ' in the same order.
        item.Ativ = varAtiv


        ' The item was built with New(), which marks it new. Clearing IsNew makes Save write to
        ' the existing row whose key is varPK_RelacaoNecessidadesValorLOG instead of inserting a
        ' fresh row. This must run before Save, and the key must already be assigned.
        item.IsNew = False
        ' Same choice of user name as in Insert, made after IsNew has been cleared.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Typed Columns "

    Public Shared ReadOnly Property PK_RelacaoNecessidadesValorLOGColumn() As TableSchema.TableColumn
        Get
            ' Each typed column accessor picks its column by position, so the index must equal the
            ' order of the Add calls in GetTableSchema: index 0 is the key and 36 is Ativ.
            ' Inserting or moving a column there shifts every later index, and these accessors
            ' then return the wrong column with no error raised.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadesLOGColumn() As TableSchema.TableColumn
        Get
            ' Index 1 must stay the FK_RelacaoNecessidadesLOG column, which is the second Add in
            ' GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadesValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadesValorSaseColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is FK_Produto, the fifth Add.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property NomeProdutoColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is NomeProduto, the first AnsiString column, with width 255.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property QuantidadeColumn() As TableSchema.TableColumn
        Get
            ' Index 6 is Quantidade, the first Double.
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ValorUnitarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property StockExistenteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property FK_IvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property IvaColumn() As TableSchema.TableColumn
        Get
            ' Index 10 is Iva, not FK_Iva, which sits at index 9.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalComIvaColumn() As TableSchema.TableColumn
        Get
            ' Index 11 is ValorTotalComIva.
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property FolioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ClassificacaoEconomicaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ClassificacaoEconomicaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CabimentacaoColumn() As TableSchema.TableColumn
        Get
            ' Index 16 is Cabimentacao, 10 characters wide.
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property AutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property Lista_FK_EncargoColumn() As TableSchema.TableColumn
        Get
            ' Index 18 is Lista_FK_Encargo, an AnsiString despite its name.
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property NumerosRDFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property EconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContratoColumn() As TableSchema.TableColumn
        Get
            ' Index 21 is FK_Contrato, and the six Contrato columns follow at indexes 22 to 27.
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property ContratoEntidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ContratoTipoContratoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property ContratoTipoProcedimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property ContratoProcedimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    Public Shared ReadOnly Property ContratoObjetoContratoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(26)
        End Get
    End Property

    Public Shared ReadOnly Property ContratoValorColumn() As TableSchema.TableColumn
        Get
            ' Index 27 is ContratoValor.
            Return Schema.Columns(27)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 28 is CreatedOn, and the audit columns run from index 28 to 33.
            Return Schema.Columns(28)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(29)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(30)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(31)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 32 is DeletedOn.
            Return Schema.Columns(32)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(33)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoColumn() As TableSchema.TableColumn
        Get
            ' Index 34 is Saldo, the last Double.
            Return Schema.Columns(34)
        End Get
    End Property

    Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(35)
        End Get
    End Property

    Public Shared ReadOnly Property AtivColumn() As TableSchema.TableColumn
        Get
            ' Index 36 is Ativ, the highest valid index, because Schema.Columns holds 37 entries.
            Return Schema.Columns(36)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' These are column-name constants for GetColumnValue, SetColumnValue, LoadByParam and queries,
    ''' used in place of literal strings.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. Every column name
        ''' below is Shared, so this field is what lets the type compile. Only the Shared strings
        ''' are read in this file.
        ''' </summary>
        Public x As Integer

        ''' <summary>
        ''' Each string must equal the ColumnName given to its column in GetTableSchema. The
        ''' properties read and write columns by these names, so a mismatch breaks that column's
        ''' getter and setter.
        ''' </summary>
        Public Shared PK_RelacaoNecessidadesValorLOG As String = "PK_RelacaoNecessidadesValorLOG"
        ''' <summary>
        ''' Read by the FK_RelacaoNecessidadesLOG property and its HasValue pair. It can also be
        ''' passed as columnName to New(columnName, columnValue).
        ''' </summary>
        Public Shared FK_RelacaoNecessidadesLOG As String = "FK_RelacaoNecessidadesLOG"
        Public Shared FK_RelacaoNecessidadesValor As String = "FK_RelacaoNecessidadesValor"
        Public Shared FK_RelacaoNecessidadesValorSase As String = "FK_RelacaoNecessidadesValorSase"
        ''' <summary>
        ''' Example: New(Columns.FK_Produto, 7) passes this string as the column to look up by, with
        ''' 7 as the value.
        ''' </summary>
        Public Shared FK_Produto As String = "FK_Produto"
        Public Shared NomeProduto As String = "NomeProduto"
        Public Shared Quantidade As String = "Quantidade"
        Public Shared ValorUnitario As String = "ValorUnitario"
        Public Shared StockExistente As String = "StockExistente"
        Public Shared FK_Iva As String = "FK_Iva"
        Public Shared Iva As String = "Iva"
        Public Shared ValorTotalComIva As String = "ValorTotalComIva"
        Public Shared FK_Folio As String = "FK_Folio"
        Public Shared Folio As String = "Folio"
        Public Shared FK_ClassificacaoEconomica As String = "FK_ClassificacaoEconomica"
        Public Shared ClassificacaoEconomica As String = "ClassificacaoEconomica"
        Public Shared Cabimentacao As String = "Cabimentacao"
        Public Shared Autorizacao As String = "Autorizacao"
        ''' <summary>
        ''' The name contains FK_ but refers to a text column, unlike the Int32 FK_ entries.
        ''' </summary>
        Public Shared Lista_FK_Encargo As String = "Lista_FK_Encargo"
        Public Shared NumerosRDF As String = "NumerosRDF"
        Public Shared Economato As String = "Economato"
        Public Shared FK_Contrato As String = "FK_Contrato"
        Public Shared ContratoEntidade As String = "ContratoEntidade"
        Public Shared ContratoTipoContrato As String = "ContratoTipoContrato"
        Public Shared ContratoTipoProcedimento As String = "ContratoTipoProcedimento"
        Public Shared ContratoProcedimento As String = "ContratoProcedimento"
        Public Shared ContratoObjetoContrato As String = "ContratoObjetoContrato"
        Public Shared ContratoValor As String = "ContratoValor"
        ''' <summary>
        ''' CreatedOn, ModifiedOn and DeletedOn name the three DateTime columns. Every other name
        ''' refers to an Int32, Double or AnsiString column.
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared Saldo As String = "Saldo"
        Public Shared FF As String = "FF"
        ''' <summary>
        ''' Ativ is the 37th name, matching index 36 of the typed column accessors.
        ''' </summary>
        Public Shared Ativ As String = "Ativ"

    End Structure
#End Region

End Class
End Namespace
