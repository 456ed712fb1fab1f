' Stands in for the generated SubSonic record of table dbo.M_EncargoCentroCustos, which is missing from the repository.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active record for one row of dbo.M_EncargoCentroCustos, read and written through the provider
''' named "SubSonicProviderContabilidade". Each nullable Integer, Double, Boolean and DateTime
''' column is exposed as a plain value with a companion ...HasValue property; a NULL reads back
''' as 0, 0.0, False or 1 January 1900.
''' </summary>
<Serializable()> _
Public Class M_EncargoCentroCustos
    Inherits SubSonic.ActiveRecord(Of M_EncargoCentroCustos)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Constructor for a new, unsaved row. SetSQLProps runs first so the shared column list exists
    ''' before SetDefaults fills each column with its default value. MarkNew comes last and flags
    ''' the record so that a later save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Constructor for a new row that skips SetDefaults. When useDatabaseDefaults is True,
    ''' ForceDefaults is applied instead. When it is False, the columns are left as they stand after
    ''' SetSQLProps. In both cases MarkNew flags the record for insert.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Private wrapper, so the parameterless constructor and both loading constructors share one
    ''' default-filling step. The Boolean constructor does not call it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Constructor that loads an existing row through LoadByKey, matching keyID against the primary
    ''' key PK_EncargoCentroCusto. The schema has to be built before the load, because the key
    ''' column comes from it. Defaults are applied before the load runs.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Constructor that loads by any column. columnName should be one of the Columns names so that
    ''' it matches a ColumnName in the schema. For example, New
    ''' M_EncargoCentroCustos(Columns.FK_Encargo, 7) passes FK_Encargo and 7 to LoadByParam.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

    ''' <summary>
    ''' Shared entry point that every constructor calls before anything else. GetTableSchema returns
    ''' at once once the schema is initialized, so building many records costs only that check after
    ''' the first.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region " Schema Accessor "
    ''' <summary>
    ''' Lazily built table description. The first read builds it through SetSQLProps and later reads
    ''' return the same BaseSchema. The ...Column accessors read through here, so they work even
    ''' before any instance has been constructed.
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
        ' Guard so the columns are described and AddSchema is called only once. Without it, every
        ' constructor would rebuild the column list and register the table with the provider
        ' again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("M_EncargoCentroCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty and is filled by the Add calls below. Their order fixes
            ' the indexes 0 to 9 used by the ...Column accessors: PK_EncargoCentroCusto is 0 and
            ' Fk_EncargoASE is 9.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_EncargoCentroCusto As New TableSchema.TableColumn(schemaTable)
            colvarPK_EncargoCentroCusto.ColumnName = "PK_EncargoCentroCusto"
            colvarPK_EncargoCentroCusto.DataType = DbType.Int32
            colvarPK_EncargoCentroCusto.MaxLength = 0
            ' The primary key is the only column marked AutoIncrement and non-nullable, which
            ' marks it as generated by the database. It is the column LoadByKey matches.
            colvarPK_EncargoCentroCusto.AutoIncrement = True
            colvarPK_EncargoCentroCusto.IsNullable = False
            colvarPK_EncargoCentroCusto.IsPrimaryKey = True
            colvarPK_EncargoCentroCusto.IsForeignKey = False
            colvarPK_EncargoCentroCusto.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_EncargoCentroCusto)

            Dim colvarFK_Encargo As New TableSchema.TableColumn(schemaTable)
            colvarFK_Encargo.ColumnName = "FK_Encargo"
            colvarFK_Encargo.DataType = DbType.Int32
            colvarFK_Encargo.MaxLength = 0
            colvarFK_Encargo.AutoIncrement = False
            ' FK_Encargo, FK_CentroCustos and Fk_EncargoASE are plain nullable Int32 columns with
            ' IsForeignKey False, so this schema records no link from them to another table.
            colvarFK_Encargo.IsNullable = True
            colvarFK_Encargo.IsPrimaryKey = False
            colvarFK_Encargo.IsForeignKey = False
            colvarFK_Encargo.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Encargo)

            Dim colvarFK_CentroCustos As New TableSchema.TableColumn(schemaTable)
            colvarFK_CentroCustos.ColumnName = "FK_CentroCustos"
            colvarFK_CentroCustos.DataType = DbType.Int32
            colvarFK_CentroCustos.MaxLength = 0
            colvarFK_CentroCustos.AutoIncrement = False
            colvarFK_CentroCustos.IsNullable = True
            colvarFK_CentroCustos.IsPrimaryKey = False
            colvarFK_CentroCustos.IsForeignKey = False
            colvarFK_CentroCustos.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_CentroCustos)

            Dim colvarPercentagem As New TableSchema.TableColumn(schemaTable)
            colvarPercentagem.ColumnName = "Percentagem"
            ' Percentagem and ValorAtribuido are nullable Double columns. A NULL in either reads
            ' back through its property as 0.0, so only the matching ...HasValue property tells a
            ' stored 0 from NULL.
            colvarPercentagem.DataType = DbType.Double
            colvarPercentagem.MaxLength = 0
            colvarPercentagem.AutoIncrement = False
            colvarPercentagem.IsNullable = True
            colvarPercentagem.IsPrimaryKey = False
            colvarPercentagem.IsForeignKey = False
            colvarPercentagem.IsReadOnly = False
            schemaTable.Columns.Add(colvarPercentagem)

            Dim colvarValorAtribuido As New TableSchema.TableColumn(schemaTable)
            colvarValorAtribuido.ColumnName = "ValorAtribuido"
            colvarValorAtribuido.DataType = DbType.Double
            colvarValorAtribuido.MaxLength = 0
            colvarValorAtribuido.AutoIncrement = False
            colvarValorAtribuido.IsNullable = True
            colvarValorAtribuido.IsPrimaryKey = False
            colvarValorAtribuido.IsForeignKey = False
            colvarValorAtribuido.IsReadOnly = False
            schemaTable.Columns.Add(colvarValorAtribuido)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn and ModifiedOn are nullable DateTime columns. Their properties report NULL
            ' as 1 January 1900.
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
            ' DbType.AnsiString describes non-Unicode text, and MaxLength 50 records the column
            ' width. CreatedBy and ModifiedBy are the only string columns here, and neither has a
            ' ...HasValue companion.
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

            Dim colvarFk_EncargoASE As New TableSchema.TableColumn(schemaTable)
            ' The name keeps its lowercase "k" exactly as in the Columns structure; both strings
            ' must match letter for letter, or lookups by name fail. This is the tenth and last
            ' Add, so it sits at index 9.
            colvarFk_EncargoASE.ColumnName = "Fk_EncargoASE"
            colvarFk_EncargoASE.DataType = DbType.Int32
            colvarFk_EncargoASE.MaxLength = 0
            colvarFk_EncargoASE.AutoIncrement = False
            colvarFk_EncargoASE.IsNullable = True
            colvarFk_EncargoASE.IsPrimaryKey = False
            colvarFk_EncargoASE.IsForeignKey = False
            colvarFk_EncargoASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarFk_EncargoASE)

            ' From this assignment on, Schema returns this table instead of rebuilding it. The
            ' table is then registered with the "SubSonicProviderContabilidade" provider under the
            ' name M_EncargoCentroCustos, so the provider can resolve it when querying by table
            ' name.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoCentroCustos", schemaTable)
        End If
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The primary key is read with GetColumnValue(Of Integer) rather than Integer? because the
    ''' column is declared non-nullable, and it therefore has no HasValue companion.
    ''' </summary>
    <XmlAttribute("PK_EncargoCentroCusto")> _
    Public Property PK_EncargoCentroCusto() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_EncargoCentroCusto)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EncargoCentroCusto, value)
        End Set
    End Property

    ''' <summary>
    ''' The value is read as Integer?, and Return Nothing from an Integer property yields 0, so NULL
    ''' and a stored 0 both read as 0. For example, a row with FK_Encargo NULL reads 0 while
    ''' FK_EncargoHasValue is False. The setter always stores a number; to write NULL, set
    ''' FK_EncargoHasValue to False.
    ''' </summary>
    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property

    ''' <summary>
    ''' Setter cases: False always writes NULL. True writes 0 only when the column is currently
    ''' NULL. True on a column already holding, say, 12 leaves the 12 in place, so it never
    ''' overwrites a stored value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Encargo).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
            If value = False Then
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0 rule as FK_Encargo. Use FK_CentroCustosHasValue to test for NULL or to write
    ''' it.
    ''' </summary>
    <XmlAttribute("FK_CentroCustos")> _
    Public Property FK_CentroCustos() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_CentroCustos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_CentroCustosHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_CentroCustos).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
            If value = False Then
                SetColumnValue(Columns.FK_CentroCustos, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.FK_CentroCustos, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: with NULL stored, Percentagem returns 0.0. After Percentagem = 25.5 it returns
    ''' 25.5, and PercentagemHasValue becomes True.
    ''' </summary>
    <XmlAttribute("Percentagem")> _
    Public Property Percentagem() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.Percentagem)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Percentagem, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True on a NULL Percentagem stores 0, which matches what the getter already
    ''' reported, so the visible value stays 0.0 but the column stops being NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property PercentagemHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.Percentagem).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.Percentagem)
            If value = False Then
                SetColumnValue(Columns.Percentagem, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Percentagem, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-as-0.0 rule as Percentagem. ValorAtribuidoHasValue distinguishes the two cases.
    ''' </summary>
    <XmlAttribute("ValorAtribuido")> _
    Public Property ValorAtribuido() As Double
        Get
            Dim my_col_value = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAtribuido, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorAtribuidoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorAtribuido).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
            If value = False Then
                SetColumnValue(Columns.ValorAtribuido, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.ValorAtribuido, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL is reported as New DateTime(1900, 1, 1), not DateTime.MinValue. A stored 1 January 1900
    ''' reads the same, so use CreatedOnHasValue to tell them apart.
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
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True on a NULL column writes 1 January 1900, the same date the getter
    ''' reports for NULL. The visible value is unchanged, but the column is no longer NULL.
    ''' </summary>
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
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed straight through with no substitute value: NULL reads back as Nothing, and the setter
    ''' stores whatever string it is given.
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
    ''' Same 1900-01-01 rule as CreatedOn. ModifiedOnHasValue is the only way to tell NULL from that
    ''' date.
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

    ''' <summary>
    ''' Same NULL-as-0 rule as the other nullable Integer columns. Fk_EncargoASEHasValue writes or
    ''' tests NULL.
    ''' </summary>
    <XmlAttribute("Fk_EncargoASE")> _
    Public Property Fk_EncargoASE() As Integer
        Get
            Dim my_col_value = GetColumnValue(Of Integer?)(Columns.Fk_EncargoASE)
            If my_col_value Is Nothing Then
                Return Nothing
            Else
                Return my_col_value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_EncargoASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_EncargoASEHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Fk_EncargoASE).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim my_column_value = GetColumnValue(Of Integer?)(Columns.Fk_EncargoASE)
            If value = False Then
                SetColumnValue(Columns.Fk_EncargoASE, Nothing)
            ElseIf (value = True) And (Not my_column_value.HasValue) Then
                SetColumnValue(Columns.Fk_EncargoASE, 0)
            End If
        End Set
    End Property

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Index 0 holds PK_EncargoCentroCusto because it is the first Add in GetTableSchema. Reading
    ''' Schema here builds the schema if no instance has done so yet.
    ''' </summary>
    Public Shared ReadOnly Property PK_EncargoCentroCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_CentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' Index 3 follows the Add order: 0 is PK_EncargoCentroCusto, 1 is FK_Encargo, 2 is
    ''' FK_CentroCustos, so 3 is Percentagem.
    ''' </summary>
    Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorAtribuidoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Index 9 is the last of the ten columns. A new column needs an Add in GetTableSchema, a
    ''' Columns entry and an accessor using the next index, 10.
    ''' </summary>
    Public Shared ReadOnly Property Fk_EncargoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings passed to GetColumnValue and SetColumnValue, and usable with the
    ''' (columnName, columnValue) constructor. Each value must equal the ColumnName set in
    ''' GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one non-Shared member; x fills that
        ''' requirement, since every name below is a Shared field.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_EncargoCentroCusto As String = "PK_EncargoCentroCusto"
        Public Shared FK_Encargo As String = "FK_Encargo"
        Public Shared FK_CentroCustos As String = "FK_CentroCustos"
        Public Shared Percentagem As String = "Percentagem"
        Public Shared ValorAtribuido As String = "ValorAtribuido"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Fk_EncargoASE As String = "Fk_EncargoASE"
    End Structure
#End Region

End Class
End Namespace
