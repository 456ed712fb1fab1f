' Stands in for the generated SubSonic record of table dbo.R_Deposito, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.R_Deposito, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class R_Deposito
    Inherits SubSonic.ActiveRecord(Of R_Deposito)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Creates a blank deposit row. SetSQLProps makes sure the shared schema exists before
    ''' SetDefaults applies the column defaults. MarkNew then flags the record as new, so a later
    ''' save inserts a row rather than updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults. With True, the base ForceDefaults is applied instead; with False, no
    ''' defaults are applied. Either way the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Passes through to the base SetDefaults and is used by the parameterless, key and
    ''' column-value constructors before any load happens.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by PK_Deposito. This constructor does not call MarkNew, unlike the two
    ''' that create blank rows.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads through LoadByParam from a column name and a value. Use one of the Columns names so
    ''' the name matches a column declared in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Every constructor and the Schema getter route through here, so the table description is in
    ''' place before any column access.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Builds the schema on first use while BaseSchema is Nothing, so the static ...Column
    ''' accessors below work even when no R_Deposito instance exists yet.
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
        ' The IsSchemaInitialized guard means only the first call builds anything. Each later
        ' constructor call returns at once.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("R_Deposito", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty, so the eleven Add calls below take positions 0 through
            ' 10 in the order they appear.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_Deposito As New TableSchema.TableColumn(schemaTable)
            ' The key is a non-nullable, auto-incremented Int32 filled by the database, hence its
            ' plain Integer property with no ...HasValue companion.
            colvarPK_Deposito.ColumnName = "PK_Deposito"
            colvarPK_Deposito.DataType = DbType.Int32
            colvarPK_Deposito.MaxLength = 0
            colvarPK_Deposito.AutoIncrement = True
            colvarPK_Deposito.IsNullable = False
            colvarPK_Deposito.IsPrimaryKey = True
            colvarPK_Deposito.IsForeignKey = False
            colvarPK_Deposito.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_Deposito)

            Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
            ' Descricao, ContaPOCBanco and DescricaoBanco are AnsiString columns of up to 255
            ' characters. CreatedBy and ModifiedBy allow only 50.
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)

            Dim colvarValor As New TableSchema.TableColumn(schemaTable)
            ' Valor and ComissoesBanco are nullable Double columns, each exposed as a Double
            ' property paired with a ...HasValue flag.
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False
            schemaTable.Columns.Add(colvarValor)

            Dim colvarFK_RecMes As New TableSchema.TableColumn(schemaTable)
            ' A nullable Int32 with IsForeignKey False, so the schema declares no link from it to
            ' another table.
            colvarFK_RecMes.ColumnName = "FK_RecMes"
            colvarFK_RecMes.DataType = DbType.Int32
            colvarFK_RecMes.MaxLength = 0
            colvarFK_RecMes.AutoIncrement = False
            colvarFK_RecMes.IsNullable = True
            colvarFK_RecMes.IsPrimaryKey = False
            colvarFK_RecMes.IsForeignKey = False
            colvarFK_RecMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_RecMes)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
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
            ' CreatedBy is limited to 50 characters here, shorter than the 255 allowed for the
            ' descriptive text columns.
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarContaPOCBanco As New TableSchema.TableColumn(schemaTable)
            colvarContaPOCBanco.ColumnName = "ContaPOCBanco"
            colvarContaPOCBanco.DataType = DbType.AnsiString
            colvarContaPOCBanco.MaxLength = 255
            colvarContaPOCBanco.AutoIncrement = False
            colvarContaPOCBanco.IsNullable = True
            colvarContaPOCBanco.IsPrimaryKey = False
            colvarContaPOCBanco.IsForeignKey = False
            colvarContaPOCBanco.IsReadOnly = False
            schemaTable.Columns.Add(colvarContaPOCBanco)

            Dim colvarDescricaoBanco As New TableSchema.TableColumn(schemaTable)
            colvarDescricaoBanco.ColumnName = "DescricaoBanco"
            colvarDescricaoBanco.DataType = DbType.AnsiString
            colvarDescricaoBanco.MaxLength = 255
            colvarDescricaoBanco.AutoIncrement = False
            colvarDescricaoBanco.IsNullable = True
            colvarDescricaoBanco.IsPrimaryKey = False
            colvarDescricaoBanco.IsForeignKey = False
            colvarDescricaoBanco.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricaoBanco)

            Dim colvarComissoesBanco As New TableSchema.TableColumn(schemaTable)
            colvarComissoesBanco.ColumnName = "ComissoesBanco"
            colvarComissoesBanco.DataType = DbType.Double
            colvarComissoesBanco.MaxLength = 0
            colvarComissoesBanco.AutoIncrement = False
            colvarComissoesBanco.IsNullable = True
            colvarComissoesBanco.IsPrimaryKey = False
            colvarComissoesBanco.IsForeignKey = False
            colvarComissoesBanco.IsReadOnly = False
            schemaTable.Columns.Add(colvarComissoesBanco)

            ' This registration must use the same table name, "R_Deposito", and the same provider
            ' name as the Table constructor above, or lookups by that name will not reach this
            ' description.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("R_Deposito", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    <XmlAttribute("PK_Deposito")> _
    Public Property PK_Deposito() As Integer
        Get
            ' The key is read as a plain Integer, matching its non-nullable declaration.
            Return GetColumnValue(Of Integer)(Columns.PK_Deposito)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Deposito, value)
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            ' A text column of up to 255 characters with no ...HasValue companion, like the other
            ' string columns.
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            ' The value is fetched as Double? so that a NULL can be detected. Returning Nothing
            ' from a Double property yields 0.0, so a NULL and a stored 0.0 read the same; only
            ' ValorHasValue separates them.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.Valor)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            ' Any assignment stores a number, so ValorHasValue reads True afterwards. NULL can
            ' only be written through ValorHasValue = False.
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML output; only the Valor attribute is serialized.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes NULL. True writes 0 only when the column is NULL and keeps any existing
            ' amount. For example, 125.5 stays 125.5, while NULL becomes 0.
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.Valor)
            If value = False Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RecMes")> _
    Public Property FK_RecMes() As Integer
        Get
            ' A NULL reads as 0, the same as a stored 0. FK_RecMesHasValue is the way to tell the
            ' two apart.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_RecMes)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RecMes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RecMesHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_RecMes).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL. True turns a NULL into 0 and leaves an existing
            ' value untouched.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_RecMes)
            If value = False Then
                SetColumnValue(Columns.FK_RecMes, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_RecMes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL comes back as 1 January 1900 rather than DateTime.MinValue. A real 1 January
            ' 1900 therefore looks like NULL unless CreatedOnHasValue is checked.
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
            ' True on a NULL column stores 1 January 1900, the same date the getter already
            ' returns for NULL. The value read back stays the same while CreatedOnHasValue becomes
            ' True.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' The schema limits this column to 50 AnsiString characters.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' This reads NULL as 1 January 1900, like CreatedOn; use ModifiedOnHasValue to tell a
            ' NULL from a stored date.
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
            ' This follows the same rules as CreatedOnHasValue: False writes NULL, and True fills
            ' only a NULL, with 1 January 1900.
            Dim my_column_value = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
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

    <XmlAttribute("ContaPOCBanco")> _
    Public Property ContaPOCBanco() As String
        Get
            ' A text column of up to 255 characters with no ...HasValue companion.
            Return GetColumnValue(Of String)(Columns.ContaPOCBanco)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaPOCBanco, value)
        End Set
    End Property

    <XmlAttribute("DescricaoBanco")> _
    Public Property DescricaoBanco() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoBanco)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoBanco, value)
        End Set
    End Property

    <XmlAttribute("ComissoesBanco")> _
    Public Property ComissoesBanco() As Double
        Get
            ' This reads NULL as 0.0, like Valor, so a stored 0.0 and a NULL look alike until
            ' ComissoesBancoHasValue is checked.
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ComissoesBanco)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ComissoesBanco, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ComissoesBancoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ComissoesBanco).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes NULL. True fills a NULL with 0 and keeps any existing amount.
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ComissoesBanco)
            If value = False Then
                SetColumnValue(Columns.ComissoesBanco, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ComissoesBanco, 0)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Index 0 matches the first Columns.Add in GetTableSchema. Reading through Schema builds the
    ''' table description if needed.
    ''' </summary>
    Public Shared ReadOnly Property PK_DepositoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            ' Every index in this region must follow the Add order in GetTableSchema; Valor was
            ' the third column added, hence index 2.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RecMesColumn() As TableSchema.TableColumn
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
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ContaPOCBancoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoBancoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ComissoesBancoColumn() As TableSchema.TableColumn
        Get
            ' Index 10 belongs to the eleventh and last column added. Adding a column anywhere but
            ' at the end would shift the indexes after it.
            Return Schema.Columns(10)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column-name strings passed to GetColumnValue and SetColumnValue. Each one must
    ''' equal the ColumnName declared in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure needs at least one instance member. All the names below are
        ''' Shared, so this field is what meets that requirement.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_Deposito As String = "PK_Deposito"
        Public Shared Descricao As String = "Descricao"
        Public Shared Valor As String = "Valor"
        Public Shared FK_RecMes As String = "FK_RecMes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared ContaPOCBanco As String = "ContaPOCBanco"
        Public Shared DescricaoBanco As String = "DescricaoBanco"
        Public Shared ComissoesBanco As String = "ComissoesBanco"
    End Structure
#End Region

End Class
End Namespace
