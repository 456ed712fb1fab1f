' Stands in for the generated SubSonic record of table dbo.M_RelacaoNecessidadesValores, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_RelacaoNecessidadesValores, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_RelacaoNecessidadesValores
    Inherits SubSonic.ActiveRecord(Of M_RelacaoNecessidadesValores)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Default constructor for a brand-new row. The shared table description is built first, so the
    ''' default values and the new-record flag that follow are applied to a record whose schema
    ''' already exists.
    ''' </summary>
    Public Sub New()
        ' After the first construction GetTableSchema skips its body, so calling SetSQLProps from
        ' every constructor costs only the initialization check.
        SetSQLProps()
        ' Applies the base class's default column values through the private wrapper. It runs
        ' before MarkNew, so the object leaves the constructor both defaulted and flagged as new.
        InitSetDefaults()
        ' Flags the record as not yet stored, so a later save inserts a row. The key column is
        ' declared AutoIncrement, so PK_RelacaoNecessidadesValor is left for the database to
        ' supply.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Second way to start a new row. Pass True to have the base class's ForceDefaults fill the
    ''' columns. Pass False to skip defaults entirely, so the columns keep whatever the base class
    ''' starts them with.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        ' InitSetDefaults is not called on either branch. This is the one constructor where
        ' SetDefaults never runs, unlike the parameterless one.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' Both branches end as a new record, so this constructor never reads an existing row.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Private wrapper that gives the three constructors that apply defaults one shared call to
    ''' SetDefaults. It adds no logic of its own.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. Defaults are applied before LoadByKey, so any column
    ''' the load fills replaces them. MarkNew is not called on this path.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        ' keyID is typed Object and passed through unchanged. It has to be a value for the Int32
        ' column PK_RelacaoNecessidadesValor, because that is the only column flagged as primary
        ' key.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column. columnName should be one of the Columns field values, such as
    ''' Columns.FK_Produto, and columnValue should be of that column's type. Which row is kept when
    ''' several match is left to LoadByParam.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared so that both the instance constructors and the Shared Schema property can trigger
    ''' schema creation. It only delegates to GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Table description for this type, available without an instance. Every ...Column accessor
    ''' below reads it by position.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
            ' Builds the schema lazily on first access. Shared callers such as FK_ProdutoColumn
            ' therefore work even if no record has been constructed yet.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' GetTableSchema assigns BaseSchema before registering it with the provider, so every
            ' call here returns that one shared Table object.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table once. The ...Column properties below read Schema.Columns by
    ''' position, so the order of the Columns.Add calls must match them.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The whole body is skipped once the base class reports the schema as initialized.
        ' Constructors and Schema can therefore call this repeatedly without rebuilding the column
        ' list.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_RelacaoNecessidadesValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts with an empty collection. The Add calls below fill positions 0 through 20 in
            ' exactly the order they appear.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Places the table in the dbo schema of the database behind the
            ' SubSonicProviderContabilidade provider.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_RelacaoNecessidadesValor As New TableSchema.TableColumn(schemaTable)
            colvarPK_RelacaoNecessidadesValor.ColumnName = "PK_RelacaoNecessidadesValor"
            colvarPK_RelacaoNecessidadesValor.DataType = DbType.Int32
            colvarPK_RelacaoNecessidadesValor.MaxLength = 0
            ' The key value is generated by the database. This is the only column with
            ' AutoIncrement set to True.
            colvarPK_RelacaoNecessidadesValor.AutoIncrement = True
            ' This is the only column declared non-nullable. Every one of the other twenty columns
            ' sets IsNullable to True, which is why each of them needs the NULL handling in its
            ' property.
            colvarPK_RelacaoNecessidadesValor.IsNullable = False
            ' This is the only column flagged as primary key, and it is the one LoadByKey's keyID
            ' has to match.
            colvarPK_RelacaoNecessidadesValor.IsPrimaryKey = True
            colvarPK_RelacaoNecessidadesValor.IsForeignKey = False
            colvarPK_RelacaoNecessidadesValor.IsReadOnly = False
            ' Position 0, read back by PK_RelacaoNecessidadesValorColumn.
            schemaTable.Columns.Add(colvarPK_RelacaoNecessidadesValor)

            Dim colvarFK_RelacaoNecessidades As New TableSchema.TableColumn(schemaTable)
            colvarFK_RelacaoNecessidades.ColumnName = "FK_RelacaoNecessidades"
            colvarFK_RelacaoNecessidades.DataType = DbType.Int32
            colvarFK_RelacaoNecessidades.MaxLength = 0
            colvarFK_RelacaoNecessidades.AutoIncrement = False
            colvarFK_RelacaoNecessidades.IsNullable = True
            colvarFK_RelacaoNecessidades.IsPrimaryKey = False
            ' Despite the FK_ prefix, IsForeignKey is False here and on every other FK_ column.
            ' The schema therefore records no relation to any other table.
            colvarFK_RelacaoNecessidades.IsForeignKey = False
            colvarFK_RelacaoNecessidades.IsReadOnly = False
            ' Position 1, read back by FK_RelacaoNecessidadesColumn.
            schemaTable.Columns.Add(colvarFK_RelacaoNecessidades)

            Dim colvarFK_Produto As New TableSchema.TableColumn(schemaTable)
            colvarFK_Produto.ColumnName = "FK_Produto"
            ' Int32, matching the Integer? that the FK_Produto property reads.
            colvarFK_Produto.DataType = DbType.Int32
            colvarFK_Produto.MaxLength = 0
            colvarFK_Produto.AutoIncrement = False
            colvarFK_Produto.IsNullable = True
            colvarFK_Produto.IsPrimaryKey = False
            colvarFK_Produto.IsForeignKey = False
            colvarFK_Produto.IsReadOnly = False
            ' Position 2. FK_ProdutoColumn reads Schema.Columns(2).
            schemaTable.Columns.Add(colvarFK_Produto)

            Dim colvarQuantidade As New TableSchema.TableColumn(schemaTable)
            colvarQuantidade.ColumnName = "Quantidade"
            ' Double, matching the Double? read in Quantidade. MaxLength is 0 on every non-text
            ' column; only the three AnsiString columns carry a length.
            colvarQuantidade.DataType = DbType.Double
            colvarQuantidade.MaxLength = 0
            colvarQuantidade.AutoIncrement = False
            colvarQuantidade.IsNullable = True
            colvarQuantidade.IsPrimaryKey = False
            colvarQuantidade.IsForeignKey = False
            colvarQuantidade.IsReadOnly = False
            ' Position 3.
            schemaTable.Columns.Add(colvarQuantidade)

            Dim colvarValorUnitario As New TableSchema.TableColumn(schemaTable)
            colvarValorUnitario.ColumnName = "ValorUnitario"
            colvarValorUnitario.DataType = DbType.Double
            colvarValorUnitario.MaxLength = 0
            colvarValorUnitario.AutoIncrement = False
            colvarValorUnitario.IsNullable = True
            colvarValorUnitario.IsPrimaryKey = False
            colvarValorUnitario.IsForeignKey = False
            colvarValorUnitario.IsReadOnly = False
            ' Position 4, read back by ValorUnitarioColumn.
            schemaTable.Columns.Add(colvarValorUnitario)

            Dim colvarStockExistente As New TableSchema.TableColumn(schemaTable)
            colvarStockExistente.ColumnName = "StockExistente"
            colvarStockExistente.DataType = DbType.Double
            colvarStockExistente.MaxLength = 0
            colvarStockExistente.AutoIncrement = False
            colvarStockExistente.IsNullable = True
            colvarStockExistente.IsPrimaryKey = False
            colvarStockExistente.IsForeignKey = False
            colvarStockExistente.IsReadOnly = False
            ' Position 5.
            schemaTable.Columns.Add(colvarStockExistente)

            Dim colvarFK_ClassificacaoEconomica As New TableSchema.TableColumn(schemaTable)
            colvarFK_ClassificacaoEconomica.ColumnName = "FK_ClassificacaoEconomica"
            colvarFK_ClassificacaoEconomica.DataType = DbType.Int32
            colvarFK_ClassificacaoEconomica.MaxLength = 0
            colvarFK_ClassificacaoEconomica.AutoIncrement = False
            colvarFK_ClassificacaoEconomica.IsNullable = True
            colvarFK_ClassificacaoEconomica.IsPrimaryKey = False
            colvarFK_ClassificacaoEconomica.IsForeignKey = False
            colvarFK_ClassificacaoEconomica.IsReadOnly = False
            ' Position 6.
            schemaTable.Columns.Add(colvarFK_ClassificacaoEconomica)

            Dim colvarFK_Folio As New TableSchema.TableColumn(schemaTable)
            colvarFK_Folio.ColumnName = "FK_Folio"
            colvarFK_Folio.DataType = DbType.Int32
            colvarFK_Folio.MaxLength = 0
            colvarFK_Folio.AutoIncrement = False
            colvarFK_Folio.IsNullable = True
            colvarFK_Folio.IsPrimaryKey = False
            colvarFK_Folio.IsForeignKey = False
            colvarFK_Folio.IsReadOnly = False
            ' Position 7.
            schemaTable.Columns.Add(colvarFK_Folio)

            Dim colvarCabimentacao As New TableSchema.TableColumn(schemaTable)
            colvarCabimentacao.ColumnName = "Cabimentacao"
            ' First of the three Boolean columns, with Autorizacao and Economato. For all three,
            ' the HasValue setter fills a NULL with False rather than 0.
            colvarCabimentacao.DataType = DbType.Boolean
            colvarCabimentacao.MaxLength = 0
            colvarCabimentacao.AutoIncrement = False
            colvarCabimentacao.IsNullable = True
            colvarCabimentacao.IsPrimaryKey = False
            colvarCabimentacao.IsForeignKey = False
            colvarCabimentacao.IsReadOnly = False
            ' Position 8.
            schemaTable.Columns.Add(colvarCabimentacao)

            Dim colvarAutorizacao As New TableSchema.TableColumn(schemaTable)
            colvarAutorizacao.ColumnName = "Autorizacao"
            colvarAutorizacao.DataType = DbType.Boolean
            colvarAutorizacao.MaxLength = 0
            colvarAutorizacao.AutoIncrement = False
            colvarAutorizacao.IsNullable = True
            colvarAutorizacao.IsPrimaryKey = False
            colvarAutorizacao.IsForeignKey = False
            colvarAutorizacao.IsReadOnly = False
            ' Position 9.
            schemaTable.Columns.Add(colvarAutorizacao)

            Dim colvarFK_RequisicaoProduto As New TableSchema.TableColumn(schemaTable)
            colvarFK_RequisicaoProduto.ColumnName = "FK_RequisicaoProduto"
            colvarFK_RequisicaoProduto.DataType = DbType.Int32
            colvarFK_RequisicaoProduto.MaxLength = 0
            colvarFK_RequisicaoProduto.AutoIncrement = False
            colvarFK_RequisicaoProduto.IsNullable = True
            colvarFK_RequisicaoProduto.IsPrimaryKey = False
            colvarFK_RequisicaoProduto.IsForeignKey = False
            colvarFK_RequisicaoProduto.IsReadOnly = False
            ' Position 10.
            schemaTable.Columns.Add(colvarFK_RequisicaoProduto)

            Dim colvarFK_RegistoDiarioFaturas As New TableSchema.TableColumn(schemaTable)
            colvarFK_RegistoDiarioFaturas.ColumnName = "FK_RegistoDiarioFaturas"
            colvarFK_RegistoDiarioFaturas.DataType = DbType.Int32
            colvarFK_RegistoDiarioFaturas.MaxLength = 0
            colvarFK_RegistoDiarioFaturas.AutoIncrement = False
            colvarFK_RegistoDiarioFaturas.IsNullable = True
            colvarFK_RegistoDiarioFaturas.IsPrimaryKey = False
            colvarFK_RegistoDiarioFaturas.IsForeignKey = False
            colvarFK_RegistoDiarioFaturas.IsReadOnly = False
            ' Position 11.
            schemaTable.Columns.Add(colvarFK_RegistoDiarioFaturas)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' DateTime column. Its property maps NULL to 1 January 1900, the same date the
            ' HasValue setter writes into an empty column.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            ' Position 12.
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' Non-Unicode text limited to 50 characters. The CreatedBy property passes strings
            ' through without checking that length.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            ' Position 13.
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
            ' Position 14.
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            ' Same AnsiString(50) shape as CreatedBy, and equally unchecked by its property.
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            ' Position 15.
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarFK_Iva As New TableSchema.TableColumn(schemaTable)
            colvarFK_Iva.ColumnName = "FK_Iva"
            colvarFK_Iva.DataType = DbType.Int32
            colvarFK_Iva.MaxLength = 0
            colvarFK_Iva.AutoIncrement = False
            colvarFK_Iva.IsNullable = True
            colvarFK_Iva.IsPrimaryKey = False
            colvarFK_Iva.IsForeignKey = False
            colvarFK_Iva.IsReadOnly = False
            ' Position 16.
            schemaTable.Columns.Add(colvarFK_Iva)

            Dim colvarValorTotalComIva As New TableSchema.TableColumn(schemaTable)
            colvarValorTotalComIva.ColumnName = "ValorTotalComIva"
            ' Double, like Quantidade and ValorUnitario. No code in this class computes it from
            ' those columns; it is stored and read as given.
            colvarValorTotalComIva.DataType = DbType.Double
            colvarValorTotalComIva.MaxLength = 0
            colvarValorTotalComIva.AutoIncrement = False
            colvarValorTotalComIva.IsNullable = True
            colvarValorTotalComIva.IsPrimaryKey = False
            colvarValorTotalComIva.IsForeignKey = False
            colvarValorTotalComIva.IsReadOnly = False
            ' Position 17.
            schemaTable.Columns.Add(colvarValorTotalComIva)

            Dim colvarObsEconomato As New TableSchema.TableColumn(schemaTable)
            colvarObsEconomato.ColumnName = "ObsEconomato"
            colvarObsEconomato.DataType = DbType.AnsiString
            ' 255 is the largest text limit in the table. Like CreatedBy and ModifiedBy, this
            ' column has no HasValue companion, because its String property can return Nothing
            ' directly.
            colvarObsEconomato.MaxLength = 255
            colvarObsEconomato.AutoIncrement = False
            colvarObsEconomato.IsNullable = True
            colvarObsEconomato.IsPrimaryKey = False
            colvarObsEconomato.IsForeignKey = False
            colvarObsEconomato.IsReadOnly = False
            ' Position 18.
            schemaTable.Columns.Add(colvarObsEconomato)

            Dim colvarDataEcon As New TableSchema.TableColumn(schemaTable)
            colvarDataEcon.ColumnName = "DataEcon"
            colvarDataEcon.DataType = DbType.DateTime
            colvarDataEcon.MaxLength = 0
            colvarDataEcon.AutoIncrement = False
            colvarDataEcon.IsNullable = True
            colvarDataEcon.IsPrimaryKey = False
            colvarDataEcon.IsForeignKey = False
            colvarDataEcon.IsReadOnly = False
            ' Position 19.
            schemaTable.Columns.Add(colvarDataEcon)

            Dim colvarEconomato As New TableSchema.TableColumn(schemaTable)
            colvarEconomato.ColumnName = "Economato"
            colvarEconomato.DataType = DbType.Boolean
            colvarEconomato.MaxLength = 0
            colvarEconomato.AutoIncrement = False
            colvarEconomato.IsNullable = True
            colvarEconomato.IsPrimaryKey = False
            colvarEconomato.IsForeignKey = False
            colvarEconomato.IsReadOnly = False
            ' Position 20, the last one. EconomatoColumn reads this index.
            schemaTable.Columns.Add(colvarEconomato)

            ' BaseSchema is assigned before the same Table object is registered with the provider
            ' under the table name. From here on, Schema returns it without rebuilding.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RelacaoNecessidadesValores", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The key is read as a plain Integer with no Nothing check and has no HasValue companion,
    ''' because its column is the only non-nullable one. Like every column property, it is
    ''' serialized as an XML attribute.
    ''' </summary>
    <XmlAttribute("PK_RelacaoNecessidadesValor")> _
    Public Property PK_RelacaoNecessidadesValor() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_RelacaoNecessidadesValor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_RelacaoNecessidadesValor, value)
        End Set
    End Property

    ''' <summary>
    ''' First of the nullable Integer properties; the rest follow the same pattern. The column is
    ''' read as Integer?, and in an Integer property "Return Nothing" yields 0, so a NULL and a
    ''' stored 0 read the same. FK_RelacaoNecessidadesHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidades")> _
    Public Property FK_RelacaoNecessidades() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidades)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                ' Returning the Integer? where an Integer is expected is an implicit narrowing
                ' conversion. It cannot meet Nothing here, because that case has already returned
                ' above.
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores a non-null value. Any assignment, even of 0, therefore
            ' makes FK_RelacaoNecessidadesHasValue read True; to store NULL, set that HasValue
            ' property to False.
            SetColumnValue(Columns.FK_RelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps every HasValue flag out of XML output. A serialized copy therefore carries
    ''' only the defaulted value, for example 0 for a NULL key, and loses the difference between
    ''' NULL and 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesHasValue() As Boolean
        Get
            ' True exactly when the stored column value is not null.
            If Not GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidades).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that the True branch can tell whether the column
            ' already holds something.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidades)
            ' False always clears the column to NULL, whatever it held.
            If value = False Then
                SetColumnValue(Columns.FK_RelacaoNecessidades, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RelacaoNecessidades, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Integer pattern. A row whose FK_Produto is NULL reads 0 here and False from
    ''' FK_ProdutoHasValue. After assigning FK_Produto = 7, both report a value.
    ''' </summary>
    <XmlAttribute("FK_Produto")> _
    Public Property FK_Produto() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Produto)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Produto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ProdutoHasValue() As Boolean
        Get
            ' Reads the nullable value directly, so it is the only reliable way to see a NULL
            ' FK_Produto.
            If Not GetColumnValue(Of Integer?)(Columns.FK_Produto).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Produto)
            If value = False Then
                SetColumnValue(Columns.FK_Produto, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Produto, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Double. "Return Nothing" in a Double property yields 0.0, so a NULL quantity and a
    ''' stored 0.0 read the same.
    ''' </summary>
    <XmlAttribute("Quantidade")> _
    Public Property Quantidade() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.Quantidade)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            ' Assigning any Double, including 0.0, makes QuantidadeHasValue read True afterwards.
            SetColumnValue(Columns.Quantidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property QuantidadeHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Quantidade).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.Quantidade)
            ' False clears Quantidade to NULL. True fills only a NULL, with 0, so an existing
            ' quantity such as 3.5 is kept.
            If value = False Then
                SetColumnValue(Columns.Quantidade, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Quantidade, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Double with the same NULL-reads-as-0.0 behaviour. Nothing here links it to
    ''' Quantidade or ValorTotalComIva; each column is read and written on its own.
    ''' </summary>
    <XmlAttribute("ValorUnitario")> _
    Public Property ValorUnitario() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorUnitario)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorUnitario, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorUnitarioHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorUnitario).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorUnitario)
            ' Clearing to NULL is the only way to record a missing unit value, because assigning
            ' ValorUnitario always stores a number.
            If value = False Then
                SetColumnValue(Columns.ValorUnitario, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorUnitario, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Double. A NULL stock level reads 0.0, the same as a stock of zero, so code that
    ''' must distinguish "unknown" from "none" has to check StockExistenteHasValue.
    ''' </summary>
    <XmlAttribute("StockExistente")> _
    Public Property StockExistente() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.StockExistente)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.StockExistente, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property StockExistenteHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.StockExistente).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.StockExistente)
            If value = False Then
                SetColumnValue(Columns.StockExistente, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.StockExistente, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Integer pattern as FK_Produto, with 0 standing for NULL on read.
    ''' </summary>
    <XmlAttribute("FK_ClassificacaoEconomica")> _
    Public Property FK_ClassificacaoEconomica() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ClassificacaoEconomica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ClassificacaoEconomicaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Reads the current value so that setting True leaves an existing classification
            ' untouched and only fills a NULL with 0.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)
            If value = False Then
                SetColumnValue(Columns.FK_ClassificacaoEconomica, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_ClassificacaoEconomica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Integer pattern. A NULL FK_Folio reads 0.
    ''' </summary>
    <XmlAttribute("FK_Folio")> _
    Public Property FK_Folio() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Folio)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Folio, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FolioHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Folio).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Folio)
            If value = False Then
                SetColumnValue(Columns.FK_Folio, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Folio, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Boolean. The getter returns False explicitly for NULL, so a NULL flag and a stored
    ''' False read identically.
    ''' </summary>
    <XmlAttribute("Cabimentacao")> _
    Public Property Cabimentacao() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.Cabimentacao)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Any assignment, True or False, stores a non-null value and makes
            ' CabimentacaoHasValue read True.
            SetColumnValue(Columns.Cabimentacao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CabimentacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.Cabimentacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a NULL stores False, so Cabimentacao still reads False and only
            ' CabimentacaoHasValue changes. Setting False returns the column to NULL.
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.Cabimentacao)
            If value = False Then
                SetColumnValue(Columns.Cabimentacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Cabimentacao, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Boolean pattern as Cabimentacao, with NULL reading as False.
    ''' </summary>
    <XmlAttribute("Autorizacao")> _
    Public Property Autorizacao() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.Autorizacao)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Autorizacao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AutorizacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.Autorizacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' As with Cabimentacao, filling a NULL writes False, so the visible value stays False
            ' while AutorizacaoHasValue becomes True.
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.Autorizacao)
            If value = False Then
                SetColumnValue(Columns.Autorizacao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Autorizacao, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Integer pattern. A NULL FK_RequisicaoProduto reads 0.
    ''' </summary>
    <XmlAttribute("FK_RequisicaoProduto")> _
    Public Property FK_RequisicaoProduto() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoProduto)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoProduto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RequisicaoProdutoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoProduto).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoProduto)
            If value = False Then
                SetColumnValue(Columns.FK_RequisicaoProduto, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RequisicaoProduto, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Integer pattern. A NULL FK_RegistoDiarioFaturas reads 0.
    ''' </summary>
    <XmlAttribute("FK_RegistoDiarioFaturas")> _
    Public Property FK_RegistoDiarioFaturas() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RegistoDiarioFaturas)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RegistoDiarioFaturas, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RegistoDiarioFaturasHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RegistoDiarioFaturas).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RegistoDiarioFaturas)
            If value = False Then
                SetColumnValue(Columns.FK_RegistoDiarioFaturas, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RegistoDiarioFaturas, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime. A NULL returns a newly built 1 January 1900, so a stored 1900-01-01
    ''' cannot be told apart from NULL without CreatedOnHasValue.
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
            ' The given DateTime is stored as is. The class does no range check before it reaches
            ' the provider.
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
                ' Fills a NULL with the same 1900-01-01 the getter reports for NULL. CreatedOn
                ' therefore reads the same before and after, and only CreatedOnHasValue changes.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returned exactly as stored, Nothing for NULL, and assigned without checking the 50-character
    ''' limit declared in the schema.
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
    ''' Same nullable DateTime pattern as CreatedOn, with 1 January 1900 standing for NULL.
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
                ' Setting True on a NULL ModifiedOn writes 1 January 1900, matching what the
                ' getter already showed.
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed through as stored, with Nothing for NULL and no length check.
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
    ''' Same nullable Integer pattern. A NULL FK_Iva reads 0.
    ''' </summary>
    <XmlAttribute("FK_Iva")> _
    Public Property FK_Iva() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Iva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Iva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_IvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Iva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Iva)
            If value = False Then
                SetColumnValue(Columns.FK_Iva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Iva, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Double, read and written as given; no value is derived from Quantidade,
    ''' ValorUnitario or FK_Iva in this class. A NULL total reads 0.0.
    ''' </summary>
    <XmlAttribute("ValorTotalComIva")> _
    Public Property ValorTotalComIva() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorTotalComIva)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorTotalComIva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorTotalComIvaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorTotalComIva).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorTotalComIva)
            ' False clears the total to NULL. True fills only a missing total, with 0.
            If value = False Then
                SetColumnValue(Columns.ValorTotalComIva, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorTotalComIva, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed through as stored, Nothing for NULL. The schema declares up to 255 characters, which
    ''' this property does not enforce.
    ''' </summary>
    <XmlAttribute("ObsEconomato")> _
    Public Property ObsEconomato() As String
        Get
            Return GetColumnValue(Of String)(Columns.ObsEconomato)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ObsEconomato, value)
        End Set
    End Property

    ''' <summary>
    ''' Same nullable DateTime pattern, with NULL shown as 1 January 1900.
    ''' </summary>
    <XmlAttribute("DataEcon")> _
    Public Property DataEcon() As DateTime
        Get
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DataEcon)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataEcon, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataEconHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DataEcon).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DataEcon)
            If value = False Then
                SetColumnValue(Columns.DataEcon, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Filling a NULL DataEcon writes 1 January 1900, the same value the getter already
                ' reported.
                SetColumnValue(Columns.DataEcon, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Boolean pattern, with NULL reading as False.
    ''' </summary>
    <XmlAttribute("Economato")> _
    Public Property Economato() As Boolean
        Get
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.Economato)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Economato, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EconomatoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.Economato).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.Economato)
            If value = False Then
                SetColumnValue(Columns.Economato, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' As with the other Boolean columns, filling a NULL writes False, so only
                ' EconomatoHasValue changes.
                SetColumnValue(Columns.Economato, False)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Each of these accessors indexes Schema.Columns by a fixed number. Index 0 is the key,
    ''' because it was the first column added.
    ''' </summary>
    Public Shared ReadOnly Property PK_RelacaoNecessidadesValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' Index 3. Inserting a new column between FK_Produto and Quantidade in GetTableSchema would
    ''' make this return the new column instead.
    ''' </summary>
    Public Shared ReadOnly Property QuantidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorUnitarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property StockExistenteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ClassificacaoEconomicaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FolioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CabimentacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property AutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RequisicaoProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RegistoDiarioFaturasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Index 12. CreatedOn was the thirteenth Add call.
    ''' </summary>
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
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property FK_IvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property ValorTotalComIvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ObsEconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property DataEconColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    ''' <summary>
    ''' Index 20, the last column added.
    ''' </summary>
    Public Shared ReadOnly Property EconomatoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used as keys by every GetColumnValue and SetColumnValue call above. Each value
    ''' has to equal the ColumnName set in GetTableSchema; for example, "FK_Produto" here matches
    ''' the FK_Produto column at position 2.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. All the name fields
        ''' are Shared, so this otherwise unused field fulfils that requirement.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are plain Shared fields read on every property access. Assigning one at runtime
        ''' would change the column that property reads and writes for every instance.
        ''' </summary>
        Public Shared PK_RelacaoNecessidadesValor As String = "PK_RelacaoNecessidadesValor"
        Public Shared FK_RelacaoNecessidades As String = "FK_RelacaoNecessidades"
        Public Shared FK_Produto As String = "FK_Produto"
        Public Shared Quantidade As String = "Quantidade"
        Public Shared ValorUnitario As String = "ValorUnitario"
        Public Shared StockExistente As String = "StockExistente"
        Public Shared FK_ClassificacaoEconomica As String = "FK_ClassificacaoEconomica"
        Public Shared FK_Folio As String = "FK_Folio"
        Public Shared Cabimentacao As String = "Cabimentacao"
        Public Shared Autorizacao As String = "Autorizacao"
        Public Shared FK_RequisicaoProduto As String = "FK_RequisicaoProduto"
        Public Shared FK_RegistoDiarioFaturas As String = "FK_RegistoDiarioFaturas"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_Iva As String = "FK_Iva"
        Public Shared ValorTotalComIva As String = "ValorTotalComIva"
        Public Shared ObsEconomato As String = "ObsEconomato"
        Public Shared DataEcon As String = "DataEcon"
        ''' <summary>
        ''' Last name, matching the column at position 20.
        ''' </summary>
        Public Shared Economato As String = "Economato"
    End Structure
#End Region

End Class
End Namespace
