' Maps one row of the P_ProdutoFornecedor table, reached through the SubSonicProviderContabilidade
' data provider, onto a SubSonic ActiveRecord that pairs a product key and a supplier key with a
' price without VAT and audit columns. Every constructor and the shared Schema property go through
' SetSQLProps, which builds the column schema once and registers it with the provider. Loads,
' defaults, CreateQuery and the indexed column accessors therefore all use the same table
' definition. Typed properties read and write column values through the base class and turn
' database nulls into fixed fallbacks, while companion HasValue properties expose and control the
' null state. The shared Insert and Update methods build an instance from flat arguments and save
' it under the current user's name.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the P_ProdutoFornecedor table.
''' </summary>
<Serializable()> _
Public Class P_ProdutoFornecedor
    Inherits ActiveRecord(Of P_ProdutoFornecedor)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates a new <see cref="P_ProdutoFornecedor"/> instance.
    ''' </summary>
    Public Sub New()
        ' SetSQLProps must run before the defaults so that the schema, and with it the column
        ' list, exists when SetDefaults fills column values. MarkNew then flags the record so that
        ' a later Save inserts.
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, the defaults come from ForceDefaults instead of
    ''' SetDefaults. When it is False, neither is called before MarkNew.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Gives the constructors that want the standard defaults a single place to call; the boolean
    ''' constructor goes around it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Creates a new <see cref="P_ProdutoFornecedor"/> instance.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' Loads the existing row whose primary key equals keyID; unlike the parameterless
        ' constructor, this one does not call MarkNew.
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Creates a new <see cref="P_ProdutoFornecedor"/> instance.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' Loads by any column name and value instead of the key; columnName should be one of the
        ' names in the Columns structure, which mirror the schema's column names.
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared so that both the instance constructors and the shared Schema property can trigger
    ''' schema setup; the build itself is guarded inside GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Gets the schema for the P_ProdutoFornecedor table.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Lazy path for callers that reach the schema before any instance has been
            ' constructed, such as CreateQuery or the column accessors at the end of the class.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' Once the schema is initialized the guard skips the whole build, so later calls keep the
        ' first schema object and never rebuild the column list.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("P_ProdutoFornecedor", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order, and the ...Column accessors at the end of the
            ' class read them by position 0 to 7. Adding, removing or reordering a column here
            ' must be matched there.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKProdutoFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The database generates this key (AutoIncrement), which is why Insert never sets it
            ' and Update must supply it.
            colvarPKProdutoFornecedor.ColumnName = "PK_ProdutoFornecedor"
            colvarPKProdutoFornecedor.DataType = DbType.Int32
            colvarPKProdutoFornecedor.MaxLength = 0
            colvarPKProdutoFornecedor.AutoIncrement = True
            colvarPKProdutoFornecedor.IsNullable = False
            colvarPKProdutoFornecedor.IsPrimaryKey = True
            colvarPKProdutoFornecedor.IsForeignKey = False
            colvarPKProdutoFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarPKProdutoFornecedor)

            Dim colvarFKProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKProduto.ColumnName = "FK_Produto"
            colvarFKProduto.DataType = DbType.Int32
            colvarFKProduto.MaxLength = 0
            colvarFKProduto.AutoIncrement = False
            ' The column is nullable, which is why its property is paired with a HasValue
            ' companion; the same holds for the other nullable columns below.
            colvarFKProduto.IsNullable = True
            colvarFKProduto.IsPrimaryKey = False
            colvarFKProduto.IsForeignKey = False
            colvarFKProduto.IsReadOnly = False
            schema.Columns.Add(colvarFKProduto)

            Dim colvarFKFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKFornecedor.ColumnName = "FK_Fornecedor"
            colvarFKFornecedor.DataType = DbType.Int32
            colvarFKFornecedor.MaxLength = 0
            colvarFKFornecedor.AutoIncrement = False
            colvarFKFornecedor.IsNullable = True
            colvarFKFornecedor.IsPrimaryKey = False
            colvarFKFornecedor.IsForeignKey = False
            colvarFKFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarFKFornecedor)

            Dim colvarPrecoVendaSemIva As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPrecoVendaSemIva.ColumnName = "PrecoVendaSemIva"
            ' DbType.Double matches the Double type of the PrecoVendaSemIva property, so the price
            ' is a binary floating-point value rather than a Decimal.
            colvarPrecoVendaSemIva.DataType = DbType.Double
            colvarPrecoVendaSemIva.MaxLength = 0
            colvarPrecoVendaSemIva.AutoIncrement = False
            colvarPrecoVendaSemIva.IsNullable = True
            colvarPrecoVendaSemIva.IsPrimaryKey = False
            colvarPrecoVendaSemIva.IsForeignKey = False
            colvarPrecoVendaSemIva.IsReadOnly = False
            schema.Columns.Add(colvarPrecoVendaSemIva)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' AnsiString with MaxLength 50 makes the schema describe this user-name column as
            ' single-byte text capped at 50 characters.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' BaseSchema is set first, so the Schema property returns this object from now on.
            ' Registering it under the table name lets queries through the provider resolve
            ' P_ProdutoFornecedor.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ProdutoFornecedor", schema)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Going through Schema rather than BaseSchema guarantees the schema is built before the query
    ''' is bound to it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#Region "Columns Struct"
    ''' <summary>
    ''' Gives properties and callers one spelling for each column name; each value must equal the
    ''' ColumnName set in GetTableSchema, or the value lookups miss.
    ''' </summary>
    Public Structure Columns

        Dim x As Integer


        Public Shared PK_ProdutoFornecedor As String = "PK_ProdutoFornecedor"
        Public Shared FK_Produto As String = "FK_Produto"
        Public Shared FK_Fornecedor As String = "FK_Fornecedor"
        Public Shared PrecoVendaSemIva As String = "PrecoVendaSemIva"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

#End Region

#Region "Properties"

    <XmlAttribute("PK_ProdutoFornecedor")> _
    Public Property PK_ProdutoFornecedor() As Integer
        Get
            ' The key column is not nullable, so it is read directly as Integer with no fallback
            ' and no HasValue companion.
            Return GetColumnValue(Of Integer)(Columns.PK_ProdutoFornecedor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ProdutoFornecedor, value)
        End Set
    End Property

    <XmlAttribute("FK_Produto")> _
    Public Property FK_Produto() As Integer
        Get
            ' A null FK_Produto reads as 0, so a stored 0 cannot be told apart from a missing key
            ' here; FK_ProdutoHasValue makes that distinction. The column value is fetched twice,
            ' once for the null test and once for the result.
            Return If(GetColumnValue(Of Integer?)(Columns.FK_Produto) Is Nothing, 0, GetColumnValue(Of Integer?)(Columns.FK_Produto))
        End Get
        Set(ByVal value As Integer)
            ' Always stores a concrete Integer; writing null back is possible only by setting
            ' FK_ProdutoHasValue to False.
            SetColumnValue(Columns.FK_Produto, value)
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML serialization because it is derived from FK_Produto rather than stored
    ''' separately.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ProdutoHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.FK_Produto) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null, and True writes 0 only when the column is currently
            ' null, so an existing value survives. With FK_Produto = 7, HasValue = True leaves 7.
            ' HasValue = False stores null, after which FK_Produto reads 0 and HasValue reads
            ' False.
            If Not value Then
                SetColumnValue(Columns.FK_Produto, Nothing)
            ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_Produto) Is Nothing) Then
                SetColumnValue(Columns.FK_Produto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Fornecedor")> _
    Public Property FK_Fornecedor() As Integer
        Get
            ' Uses the same null-to-0 rule as FK_Produto; FK_FornecedorHasValue distinguishes a
            ' real 0 from null.
            Return If(GetColumnValue(Of Integer?)(Columns.FK_Fornecedor) Is Nothing, 0, GetColumnValue(Of Integer?)(Columns.FK_Fornecedor))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Fornecedor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_FornecedorHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.FK_Fornecedor) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors FK_ProdutoHasValue: False stores null, and True stores 0 only if the column
            ' was null.
            If Not value Then
                SetColumnValue(Columns.FK_Fornecedor, Nothing)
            ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_Fornecedor) Is Nothing) Then
                SetColumnValue(Columns.FK_Fornecedor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("PrecoVendaSemIva")> _
    Public Property PrecoVendaSemIva() As Double
        Get
            ' A null price reads as 0.0, so any code that totals prices counts missing prices as
            ' zero unless it checks PrecoVendaSemIvaHasValue.
            Return If(GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva) Is Nothing, 0.0, GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva))
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.PrecoVendaSemIva, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PrecoVendaSemIvaHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.PrecoVendaSemIva, Nothing)
            ElseIf value And (GetColumnValue(Of Double?)(Columns.PrecoVendaSemIva) Is Nothing) Then
                ' When the price is null, True writes 0 as a placeholder; an existing price is
                ' kept.
                SetColumnValue(Columns.PrecoVendaSemIva, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn reads as the fixed fallback date built here rather than
            ' DateTime.MinValue. The HasValue setter writes the same date, so the two stay
            ' consistent.
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of DateTime?)(Columns.CreatedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And (GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing) Then
                ' Writes the same date as the getter's fallback, so CreatedOn reads the same
                ' before and after HasValue is set to True on a null column.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Strings are reference types, so a database null passes straight through as Nothing,
            ' with no fallback and no HasValue companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same null fallback as CreatedOn; ModifiedOnHasValue tells a real value from the
            ' fallback.
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of DateTime?)(Columns.ModifiedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And (GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing) Then
                ' Same placeholder date as the ModifiedOn getter's fallback.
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

#End Region
#Region "Shared DB Methods"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Produto As Integer, ByVal varFK_Fornecedor As Integer, ByVal varPrecoVendaSemIva As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The key is left unset because the database generates it, and the parameterless
        ' constructor has already called MarkNew, so Save inserts. Every parameter is a
        ' non-nullable value or a string, so the date and number columns always receive concrete
        ' values, never null.
        Dim item As P_ProdutoFornecedor = New P_ProdutoFornecedor
        item.FK_Produto = varFK_Produto
        item.FK_Fornecedor = varFK_Fornecedor
        item.PrecoVendaSemIva = varPrecoVendaSemIva
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Inside a web request the save is attributed to the request user's name. Otherwise it is
        ' attributed to the current thread principal's name.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ProdutoFornecedor As Integer, ByVal varFK_Produto As Integer, ByVal varFK_Fornecedor As Integer, ByVal varPrecoVendaSemIva As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Builds a fresh instance instead of loading the row, so every column, including the audit
        ' columns, is overwritten with the arguments rather than merged with the stored values.
        Dim item As P_ProdutoFornecedor = New P_ProdutoFornecedor
        item.PK_ProdutoFornecedor = varPK_ProdutoFornecedor
        item.FK_Produto = varFK_Produto
        item.FK_Fornecedor = varFK_Fornecedor
        item.PrecoVendaSemIva = varPrecoVendaSemIva
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Clearing IsNew makes Save update the row keyed by varPK_ProdutoFornecedor. Without it,
        ' the MarkNew call in the parameterless constructor would make Save insert a new row.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub


#End Region

#Region "Columns"
    Public Shared ReadOnly Property PK_ProdutoFornecedorColumn() As TableSchema.TableColumn
        Get
            ' This positional lookup holds only while PK_ProdutoFornecedor is the first column
            ' added in GetTableSchema.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property PrecoVendaSemIvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Index 7 is the last of the eight columns. Adding a column after ModifiedBy leaves
            ' these indexes unchanged, while inserting one earlier shifts them.
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

End Class
End Namespace
