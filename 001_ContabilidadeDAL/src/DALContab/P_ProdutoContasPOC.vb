' Stands in for the generated SubSonic record of table dbo.P_ProdutoContasPOC, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.P_ProdutoContasPOC, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class P_ProdutoContasPOC
    Inherits SubSonic.ActiveRecord(Of P_ProdutoContasPOC)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Creates a blank row. SetSQLProps makes sure the shared schema exists before SetDefaults
    ''' applies the column defaults. MarkNew then flags the record as new, so a later save inserts a
    ''' row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Works like the parameterless constructor but skips SetDefaults. With True, the base
    ''' ForceDefaults is applied instead; with False, no defaults are applied at all. Either way the
    ''' record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Passes through to the base SetDefaults and is shared by the parameterless, key and
    ''' column-value constructors, so defaults are applied the same way before any load.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key, PK_ProdutoContaPOC. Unlike the blank-row
    ''' constructors, this one does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads through LoadByParam from a column name and a value. Pass one of the Columns names so
    ''' the name matches a column declared in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Every constructor and the Schema getter come through here, so the table description exists
    ''' before any column value is read or written; the run-once guard lives in GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Builds the schema on first access while BaseSchema is still Nothing, so the ...Column
    ''' accessors below work before any instance has been created.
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
        ' The guard keeps the per-constructor calls cheap: after the first build, nothing below
        ' runs again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("P_ProdutoContasPOC", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty, so positions 0 to 7 are handed out in the order of the
            ' Add calls that follow.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_ProdutoContaPOC As New TableSchema.TableColumn(schemaTable)
            ' The key is a non-nullable Int32 that the database auto-increments, which is why it
            ' gets a plain Integer property and no ...HasValue companion.
            colvarPK_ProdutoContaPOC.ColumnName = "PK_ProdutoContaPOC"
            colvarPK_ProdutoContaPOC.DataType = DbType.Int32
            colvarPK_ProdutoContaPOC.MaxLength = 0
            colvarPK_ProdutoContaPOC.AutoIncrement = True
            colvarPK_ProdutoContaPOC.IsNullable = False
            colvarPK_ProdutoContaPOC.IsPrimaryKey = True
            colvarPK_ProdutoContaPOC.IsForeignKey = False
            colvarPK_ProdutoContaPOC.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_ProdutoContaPOC)

            Dim colvarFK_Produto As New TableSchema.TableColumn(schemaTable)
            ' FK_Produto and FK_ContaPOC are nullable Int32 columns with IsForeignKey False, so
            ' the schema itself declares no link from them to another table.
            colvarFK_Produto.ColumnName = "FK_Produto"
            colvarFK_Produto.DataType = DbType.Int32
            colvarFK_Produto.MaxLength = 0
            colvarFK_Produto.AutoIncrement = False
            colvarFK_Produto.IsNullable = True
            colvarFK_Produto.IsPrimaryKey = False
            colvarFK_Produto.IsForeignKey = False
            colvarFK_Produto.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Produto)

            Dim colvarFK_ContaPOC As New TableSchema.TableColumn(schemaTable)
            colvarFK_ContaPOC.ColumnName = "FK_ContaPOC"
            colvarFK_ContaPOC.DataType = DbType.Int32
            colvarFK_ContaPOC.MaxLength = 0
            colvarFK_ContaPOC.AutoIncrement = False
            colvarFK_ContaPOC.IsNullable = True
            colvarFK_ContaPOC.IsPrimaryKey = False
            colvarFK_ContaPOC.IsForeignKey = False
            colvarFK_ContaPOC.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_ContaPOC)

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
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' CreatedBy, ModifiedBy and CodigoContaPOC are all AnsiString columns with a MaxLength
            ' of 100 characters.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarCodigoContaPOC As New TableSchema.TableColumn(schemaTable)
            colvarCodigoContaPOC.ColumnName = "CodigoContaPOC"
            colvarCodigoContaPOC.DataType = DbType.AnsiString
            colvarCodigoContaPOC.MaxLength = 100
            colvarCodigoContaPOC.AutoIncrement = False
            colvarCodigoContaPOC.IsNullable = True
            colvarCodigoContaPOC.IsPrimaryKey = False
            colvarCodigoContaPOC.IsForeignKey = False
            colvarCodigoContaPOC.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoContaPOC)

            ' The name "P_ProdutoContasPOC" and the provider name "SubSonicProviderContabilidade"
            ' used in this registration must match those passed to the Table constructor above.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ProdutoContasPOC", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The key is read as a plain Integer with no nullable wrapper, matching its IsNullable False
    ''' declaration.
    ''' </summary>
    <XmlAttribute("PK_ProdutoContaPOC")> _
    Public Property PK_ProdutoContaPOC() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ProdutoContaPOC)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ProdutoContaPOC, value)
        End Set
    End Property

    <XmlAttribute("FK_Produto")> _
    Public Property FK_Produto() As Integer
        Get
            ' The value is fetched as Integer? so that a NULL can be detected. Returning Nothing
            ' from an Integer property yields 0, so a NULL and a stored 0 both read as 0; only
            ' FK_ProdutoHasValue tells them apart.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Produto)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Every assignment stores a value, so FK_ProdutoHasValue reads True afterwards; this
            ' property has no way to write NULL.
            SetColumnValue(Columns.FK_Produto, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML serialization; only the FK_Produto attribute is
    ''' written.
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
            ' Setting False writes NULL. Setting True writes 0 only when the column is currently
            ' NULL and otherwise keeps the value. For example, 42 stays 42, while NULL becomes 0.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Produto)
            If value = False Then
                SetColumnValue(Columns.FK_Produto, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Produto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_ContaPOC")> _
    Public Property FK_ContaPOC() As Integer
        Get
            ' A NULL reads as 0 here, the same as FK_Produto, so check FK_ContaPOCHasValue to tell
            ' a NULL from a stored 0.
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_ContaPOC)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ContaPOC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContaPOCHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_ContaPOC).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL. True turns a NULL into 0 and leaves an existing
            ' value unchanged.
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_ContaPOC)
            If value = False Then
                SetColumnValue(Columns.FK_ContaPOC, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_ContaPOC, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL comes back as 1 January 1900 rather than DateTime.MinValue. A date actually
            ' stored as 1 January 1900 can therefore only be told apart from NULL through
            ' CreatedOnHasValue.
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
            ' Setting True on a NULL column stores 1 January 1900, the same date the getter
            ' returns for NULL. The value read back does not change; only CreatedOnHasValue flips
            ' to True.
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
            ' String columns have no ...HasValue companion. The schema limits this column to 100
            ' AnsiString characters.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' This reads NULL as 1 January 1900, the same way as CreatedOn; ModifiedOnHasValue is
            ' what distinguishes a NULL.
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

    <XmlAttribute("CodigoContaPOC")> _
    Public Property CodigoContaPOC() As String
        Get
            ' A text column of up to 100 characters, read and written separately from the integer
            ' FK_ContaPOC.
            Return GetColumnValue(Of String)(Columns.CodigoContaPOC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoContaPOC, value)
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Index 0 matches the first Columns.Add in GetTableSchema. Going through Schema builds the
    ''' table description on first use.
    ''' </summary>
    Public Shared ReadOnly Property PK_ProdutoContaPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContaPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoContaPOCColumn() As TableSchema.TableColumn
        Get
            ' Index 7 belongs to the eighth and last column added. A new column added anywhere but
            ' at the end shifts every index after it.
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column-name strings passed to GetColumnValue and SetColumnValue. Each one must
    ''' equal the ColumnName given in GetTableSchema, or the lookup will not find the column.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. All the names below
        ''' are Shared, so this field is what satisfies that rule.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_ProdutoContaPOC As String = "PK_ProdutoContaPOC"
        Public Shared FK_Produto As String = "FK_Produto"
        Public Shared FK_ContaPOC As String = "FK_ContaPOC"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared CodigoContaPOC As String = "CodigoContaPOC"
    End Structure
#End Region

End Class
End Namespace
