' Stands in for the generated SubSonic record of table dbo.M_ContratoValores, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_ContratoValores, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_ContratoValores
    Inherits SubSonic.ActiveRecord(Of M_ContratoValores)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Maps one row of dbo.M_ContratoValores onto a SubSonic active record whose typed properties
    ''' read and write the row's columns through the names held in the Columns structure. Every
    ''' constructor first calls SetSQLProps, so the shared table schema is built and registered with
    ''' the "SubSonicProviderContabilidade" provider before any default is applied or any row is
    ''' loaded. The parameterless and Boolean constructors then mark the record new, while the key
    ''' and column-value constructors load an existing row instead. The schema is built once and
    ''' shared by all instances, and the ...Column accessors pick its columns by position, so the
    ''' order of the Columns.Add calls fixes their indexes. The setters of nullable columns take
    ''' plain values and cannot store NULL, so each ...HasValue property is the only way to write
    ''' NULL or to tell it apart from a stored default.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True,
    ''' ForceDefaults fills the columns from the database defaults, and with False the columns stay
    ''' unset. Either way the record is marked new, as with New(), so it starts as a record not yet
    ''' in the table.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wraps SetDefaults so that the parameterless, key and column-value constructors all apply the
    ''' same defaults before they mark the record new or load a row.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Defaults are set before LoadByKey, so any column the loaded row supplies replaces its
    ''' default. The key is matched against PK_ContratoValores, the only column the schema marks as
    ''' primary key.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by a column name and value instead of by key. Pass one of the Columns names, such as
    ''' Columns.FK_Contrato, so the name matches a ColumnName declared in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Runs first in every constructor and inside Schema, so the table description exists before
    ''' GetColumnValue, SetColumnValue or a load needs it. After the first build, GetTableSchema's
    ''' guard makes later calls return at once.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Builds the schema on first use, so the shared ...Column accessors work even before any
    ''' instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table
        Get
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
        ' The whole build runs only while IsSchemaInitialized is False, so repeated constructor
        ' calls reuse the first schema instead of adding columns or registering the table again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_ContratoValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts an empty column list. The Add calls below fill it in order, from
            ' PK_ContratoValores at index 0 to RegistoASE at index 12, and these are the indexes
            ' the ...Column accessors read.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            ' Places the table under the dbo schema, so the full name is dbo.M_ContratoValores.
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_ContratoValores As New TableSchema.TableColumn(schemaTable)
            colvarPK_ContratoValores.ColumnName = "PK_ContratoValores"
            colvarPK_ContratoValores.DataType = DbType.Int32
            colvarPK_ContratoValores.MaxLength = 0
            ' AutoIncrement together with IsPrimaryKey marks the key as generated by the database.
            ' It is also the only column declared non-nullable, which is why its property below
            ' reads it straight as Integer.
            colvarPK_ContratoValores.AutoIncrement = True
            colvarPK_ContratoValores.IsNullable = False
            colvarPK_ContratoValores.IsPrimaryKey = True
            colvarPK_ContratoValores.IsForeignKey = False
            colvarPK_ContratoValores.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_ContratoValores)

            Dim colvarFK_Produto As New TableSchema.TableColumn(schemaTable)
            ' IsForeignKey is False for this column and for FK_Contrato, so the schema declares no
            ' relation for them. Both are plain nullable integers.
            colvarFK_Produto.ColumnName = "FK_Produto"
            colvarFK_Produto.DataType = DbType.Int32
            colvarFK_Produto.MaxLength = 0
            colvarFK_Produto.AutoIncrement = False
            colvarFK_Produto.IsNullable = True
            colvarFK_Produto.IsPrimaryKey = False
            colvarFK_Produto.IsForeignKey = False
            colvarFK_Produto.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Produto)

            Dim colvarFK_Contrato As New TableSchema.TableColumn(schemaTable)
            colvarFK_Contrato.ColumnName = "FK_Contrato"
            colvarFK_Contrato.DataType = DbType.Int32
            colvarFK_Contrato.MaxLength = 0
            colvarFK_Contrato.AutoIncrement = False
            colvarFK_Contrato.IsNullable = True
            colvarFK_Contrato.IsPrimaryKey = False
            colvarFK_Contrato.IsForeignKey = False
            colvarFK_Contrato.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Contrato)

            Dim colvarQuantidadeProduto As New TableSchema.TableColumn(schemaTable)
            colvarQuantidadeProduto.ColumnName = "QuantidadeProduto"
            ' DbType.Double matches the Double type of the QuantidadeProduto and ValorProduto
            ' properties below.
            colvarQuantidadeProduto.DataType = DbType.Double
            colvarQuantidadeProduto.MaxLength = 0
            colvarQuantidadeProduto.AutoIncrement = False
            colvarQuantidadeProduto.IsNullable = True
            colvarQuantidadeProduto.IsPrimaryKey = False
            colvarQuantidadeProduto.IsForeignKey = False
            colvarQuantidadeProduto.IsReadOnly = False
            schemaTable.Columns.Add(colvarQuantidadeProduto)

            Dim colvarValorProduto As New TableSchema.TableColumn(schemaTable)
            colvarValorProduto.ColumnName = "ValorProduto"
            colvarValorProduto.DataType = DbType.Double
            colvarValorProduto.MaxLength = 0
            colvarValorProduto.AutoIncrement = False
            colvarValorProduto.IsNullable = True
            colvarValorProduto.IsPrimaryKey = False
            colvarValorProduto.IsForeignKey = False
            colvarValorProduto.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorProduto)

            Dim colvarFk_PagamentoDescricao As New TableSchema.TableColumn(schemaTable)
            ' This column is spelled with a lowercase k in Fk_, and Columns.Fk_PagamentoDescricao
            ' uses the same spelling. The property lookups go by that string, so the two spellings
            ' must stay identical.
            colvarFk_PagamentoDescricao.ColumnName = "Fk_PagamentoDescricao"
            colvarFk_PagamentoDescricao.DataType = DbType.Int32
            colvarFk_PagamentoDescricao.MaxLength = 0
            colvarFk_PagamentoDescricao.AutoIncrement = False
            colvarFk_PagamentoDescricao.IsNullable = True
            colvarFk_PagamentoDescricao.IsPrimaryKey = False
            colvarFk_PagamentoDescricao.IsForeignKey = False
            colvarFk_PagamentoDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarFk_PagamentoDescricao)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            ' The six audit columns follow: three DateTime stamps and three AnsiString names, all
            ' nullable.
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
            ' AnsiString with MaxLength 250 describes a non-Unicode text column of up to 250
            ' characters. The CreatedBy property passes strings through without trimming them or
            ' checking their length.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            Dim colvarRegistoASE As New TableSchema.TableColumn(schemaTable)
            colvarRegistoASE.ColumnName = "RegistoASE"
            ' RegistoASE is a nullable Boolean column. Its property maps NULL to False, so
            ' RegistoASEHasValue is the only way to tell NULL apart from a stored False.
            colvarRegistoASE.DataType = DbType.Boolean
            colvarRegistoASE.MaxLength = 0
            colvarRegistoASE.AutoIncrement = False
            colvarRegistoASE.IsNullable = True
            colvarRegistoASE.IsPrimaryKey = False
            colvarRegistoASE.IsForeignKey = False
            colvarRegistoASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarRegistoASE)

            ' Stores the finished table as the shared BaseSchema. Schema returns this object, and
            ' the ...Column accessors index into its Columns.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContratoValores", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Read straight as Integer with no NULL handling, because the schema declares this column
    ''' non-nullable.
    ''' </summary>
    <XmlAttribute("PK_ContratoValores")> _
    Public Property PK_ContratoValores() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ContratoValores)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ContratoValores, value)
        End Set
    End Property

    <XmlAttribute("FK_Produto")> _
    Public Property FK_Produto() As Integer
        Get
            ' Reads the value as Integer? so that NULL comes back as Nothing and no cast fails.
            ' Returning Nothing from an Integer property yields 0, so a NULL FK_Produto and a
            ' stored 0 look the same here.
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

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML serialization, which carries only the FK_Produto
    ''' attribute. A NULL and a 0 therefore serialize alike.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ProdutoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Produto).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' For example, on a NULL column, setting True stores 0, so FK_Produto reads 0 and this
            ' flag reads True. Setting True on a column that already holds 7 changes nothing.
            ' Setting False stores Nothing and makes the column NULL whatever it held.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Produto)
            If value = False Then
                SetColumnValue(Columns.FK_Produto, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Produto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Contrato")> _
    Public Property FK_Contrato() As Integer
        Get
            ' Same pattern as FK_Produto: a NULL contract reads back as 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Contrato)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Contrato, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContratoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Contrato).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Contrato)
            ' The FK_Contrato setter takes a plain Integer and can only store a number, so
            ' assigning False here is the only way this class writes NULL into the column.
            If value = False Then
                SetColumnValue(Columns.FK_Contrato, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Contrato, 0)
            End If
        End Set
    End Property

    <XmlAttribute("QuantidadeProduto")> _
    Public Property QuantidadeProduto() As Double
        Get
            ' A NULL quantity reads as 0.0, not as a missing value. Check
            ' QuantidadeProdutoHasValue before treating it as a real zero.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.QuantidadeProduto)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.QuantidadeProduto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property QuantidadeProdutoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.QuantidadeProduto).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.QuantidadeProduto)
            If value = False Then
                SetColumnValue(Columns.QuantidadeProduto, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.QuantidadeProduto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorProduto")> _
    Public Property ValorProduto() As Double
        Get
            ' As with the quantity, a NULL value reads as 0.0.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorProduto)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorProduto, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorProdutoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorProduto).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorProduto)
            If value = False Then
                SetColumnValue(Columns.ValorProduto, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorProduto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_PagamentoDescricao")> _
    Public Property Fk_PagamentoDescricao() As Integer
        Get
            ' A NULL Fk_PagamentoDescricao reads as 0, the same as a stored 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Fk_PagamentoDescricao)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_PagamentoDescricao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_PagamentoDescricaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Fk_PagamentoDescricao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Fk_PagamentoDescricao)
            If value = False Then
                SetColumnValue(Columns.Fk_PagamentoDescricao, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Fk_PagamentoDescricao, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL CreatedOn reads as 1 January 1900, not DateTime.MinValue. Callers that look
            ' for a missing date must compare with that date or use CreatedOnHasValue.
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
                ' Setting True on a NULL CreatedOn writes the 1 January 1900 placeholder into the
                ' column. The row then holds that date as a real value, and CreatedOnHasValue
                ' stays True after a save.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String columns have no HasValue companion. The value passes to and from
            ' GetColumnValue and SetColumnValue as it is, with no placeholder for NULL.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' A NULL ModifiedOn reads as 1 January 1900, following the same rule as CreatedOn.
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
                ' As with CreatedOn, setting True on a NULL ModifiedOn stores the 1900 placeholder
                ' date as a real value.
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

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' A NULL DeletedOn also reads as 1 January 1900. Use DeletedOnHasValue to tell whether
            ' a deletion date was ever stored.
            Dim my_col_value = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If my_col_value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Setting True on a NULL DeletedOn stores 1 January 1900. After that,
                ' DeletedOnHasValue reports a date even though none was recorded.
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

    <XmlAttribute("RegistoASE")> _
    Public Property RegistoASE() As Boolean
        Get
            ' A NULL RegistoASE reads as False.
            Dim my_col_value = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
            If my_col_value Is Nothing Then
                Return False
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RegistoASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RegistoASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Boolean?)(Columns.RegistoASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
            If value = False Then
                SetColumnValue(Columns.RegistoASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                ' Setting True on a NULL RegistoASE stores False. HasValue then turns True while
                ' RegistoASE still reads False, because True in this flag marks that a value is
                ' present, not what the bit holds.
                SetColumnValue(Columns.RegistoASE, False)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Index 0 is PK_ContratoValores only because it is the first column added in GetTableSchema.
    ''' Going through Schema also builds the schema if no instance has done so yet.
    ''' </summary>
    Public Shared ReadOnly Property PK_ContratoValoresColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContratoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property QuantidadeProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_PagamentoDescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    ''' <summary>
    ''' Indexes 6 to 11 are the audit columns, in the order they are added: CreatedOn, CreatedBy,
    ''' ModifiedOn, ModifiedBy, DeletedOn, DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property RegistoASEColumn() As TableSchema.TableColumn
        Get
            ' RegistoASE is the last column added, at index 12. Inserting a column earlier in
            ' GetTableSchema would shift this index and every later one, and each accessor here
            ' would then return the wrong column.
            Return Schema.Columns(12)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings for GetColumnValue, SetColumnValue and LoadByParam.
    ''' Each string must equal the ColumnName set for that column in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member. This field meets
        ''' that rule, while every useful member of the structure is Shared.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are writable Shared fields, not constants, so every instance reads the current
        ''' value whenever it looks up a column.
        ''' </summary>
        Public Shared PK_ContratoValores As String = "PK_ContratoValores"
        Public Shared FK_Produto As String = "FK_Produto"
        Public Shared FK_Contrato As String = "FK_Contrato"
        Public Shared QuantidadeProduto As String = "QuantidadeProduto"
        Public Shared ValorProduto As String = "ValorProduto"
        Public Shared Fk_PagamentoDescricao As String = "Fk_PagamentoDescricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared RegistoASE As String = "RegistoASE"
    End Structure
#End Region

End Class
End Namespace
