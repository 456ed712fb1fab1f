' Maps rows of the dbo.D_ColunaCaixa table through the SubSonic ActiveRecord base. A shared table
' schema is built once and registered with the SubSonicProviderContabilidade provider, and each
' typed property reads or writes a column value through that base by name. Every constructor
' prepares the schema first. It then either applies defaults and marks the record new, or loads an
' existing row. Shared Insert and Update helpers build a record from flat parameters and save it
' under the current user name, and the typed column accessors index into the schema's column list
' in the order the columns were added.
Imports System.Data.Common
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_ColunaCaixa table.
''' </summary>
<Serializable> _
Public Class D_ColunaCaixa
    Inherits ActiveRecord(Of D_ColunaCaixa)

#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Creates an unsaved record. The schema must exist before SetDefaults can fill column values,
    ''' and MarkNew makes a later Save issue an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults. With True, ForceDefaults
    ''' is used instead; with False, no defaults are applied before the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Defaults are applied before LoadByKey reads the row whose PK_ColunaCaixa matches keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column instead of the key, for example New
    ''' D_ColunaCaixa(Columns.NumColunaCaixa, 3). Passing a Columns name keeps the lookup in step
    ''' with the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called at the start of every constructor and by Schema, so the table definition exists
    ''' before any column value is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily when BaseSchema is not yet set, so shared callers such as
    ''' CreateQuery and the typed column accessors work even before any instance is constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' The body runs only while IsSchemaInitialized is false, so repeated constructor calls reuse
    ''' one shared table definition.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_ColunaCaixa", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPkColunaCaixa As New TableSchema.TableColumn(schemaTable)
            ' Column order matters: each column lands at the next index of schemaTable.Columns,
            ' and the typed accessors below read indexes 0 to 7 in exactly this order. The key is
            ' an identity column, so Insert leaves it unset and the database assigns it.
            colvarPkColunaCaixa.ColumnName = "PK_ColunaCaixa"
            colvarPkColunaCaixa.DataType = DbType.Int32
            colvarPkColunaCaixa.MaxLength = 0
            colvarPkColunaCaixa.AutoIncrement = True
            colvarPkColunaCaixa.IsNullable = False
            colvarPkColunaCaixa.IsPrimaryKey = True
            colvarPkColunaCaixa.IsForeignKey = False
            colvarPkColunaCaixa.IsReadOnly = False
            schemaTable.Columns.Add(colvarPkColunaCaixa)

            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEconomico)

            Dim colvarNumColunaCaixa As New TableSchema.TableColumn(schemaTable)
            colvarNumColunaCaixa.ColumnName = "NumColunaCaixa"
            colvarNumColunaCaixa.DataType = DbType.Int32
            colvarNumColunaCaixa.MaxLength = 0
            colvarNumColunaCaixa.AutoIncrement = False
            colvarNumColunaCaixa.IsNullable = True
            colvarNumColunaCaixa.IsPrimaryKey = False
            colvarNumColunaCaixa.IsForeignKey = False
            colvarNumColunaCaixa.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumColunaCaixa)

            Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            ' Descricao, CreatedBy and ModifiedBy are non-Unicode strings limited to 50
            ' characters.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 50
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)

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

            ' Publishes the table both to the ActiveRecord base, which Schema returns, and to the
            ' named provider under the table name, so queries built elsewhere can resolve it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ColunaCaixa", schemaTable)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Starts a SubSonic Query against this table. Going through Schema ensures the schema is built
    ''' first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#Region "Columns Struct"
    ''' <summary>
    ''' Column names shared by the property accessors and by callers. Each must spell exactly the
    ''' ColumnName given in GetTableSchema, since values are looked up by that name.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_ColunaCaixa As String = "PK_ColunaCaixa"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared NumColunaCaixa As String = "NumColunaCaixa"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure
#End Region

#Region "Properties"

    <XmlAttribute("PK_ColunaCaixa")> _
    Public Property PK_ColunaCaixa() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ColunaCaixa)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ColunaCaixa, value)
        End Set
    End Property

    ''' <summary>
    ''' A nullable column exposed as a plain Integer. A database NULL reads as 0, so
    ''' AnoEconomicoHasValue is the only way to tell NULL from a stored zero.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            Return If(Not result.HasValue, 0, result.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting False stores NULL. Setting True stores 0 only when the column is currently NULL and
    ''' otherwise keeps the existing number. For example, on a NULL column, HasValue = True makes
    ''' AnoEconomico read 0 and HasValue read True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same NULL-as-0 convention as AnoEconomico, paired with NumColunaCaixaHasValue.
    ''' </summary>
    <XmlAttribute("NumColunaCaixa")> _
    Public Property NumColunaCaixa() As Integer
        Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumColunaCaixa)
            Return If(Not result.HasValue, 0, result.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumColunaCaixa, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property NumColunaCaixaHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.NumColunaCaixa) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.NumColunaCaixa, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of Integer))(Columns.NumColunaCaixa) Is Nothing Then
                    SetColumnValue(Columns.NumColunaCaixa, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A reference-typed column, so NULL comes back as Nothing and no HasValue companion is needed.
    ''' </summary>
    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL date reads as 1 January 1900 rather than failing. Check CreatedOnHasValue to tell it
    ''' apart from a stored date on that day.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            Return If(Not result.HasValue, New DateTime(1900, 1, 1), result.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a NULL column stores 1 January 1900, the same value the getter already
    ''' reports for NULL. The read value does not change, but the column stops being NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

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
    ''' Uses the same 1900-01-01 fallback for NULL as CreatedOn, paired with ModifiedOnHasValue.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            Return If(Not result.HasValue, New DateTime(1900, 1, 1), result.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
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

#Region "ObjectDataSource Helper Methods"

    ''' <summary>
    ''' Creates and saves a new row from flat values, in the shape an ObjectDataSource insert method
    ''' supplies. The key is not passed because the database generates it. AnoEconomico,
    ''' NumColunaCaixa and both dates are always written as values, never NULL.
    ''' </summary>
    Public Shared Sub Insert(ByVal varAnoEconomico As Integer, ByVal varNumColunaCaixa As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As D_ColunaCaixa = New D_ColunaCaixa()
        item.AnoEconomico = varAnoEconomico
        item.NumColunaCaixa = varNumColunaCaixa
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Outside a web request HttpContext.Current is Nothing, so the user name handed to Save
        ' falls back to the thread's current principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds the record in memory instead of loading the stored row. Every column, including
    ''' CreatedOn and CreatedBy, is therefore overwritten with the parameters.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ColunaCaixa As Integer, ByVal varAnoEconomico As Integer, ByVal varNumColunaCaixa As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As D_ColunaCaixa = New D_ColunaCaixa()
        item.PK_ColunaCaixa = varPK_ColunaCaixa
        item.AnoEconomico = varAnoEconomico
        item.NumColunaCaixa = varNumColunaCaixa
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' A freshly constructed record is marked new. Clearing IsNew makes Save issue an update
        ' keyed on varPK_ColunaCaixa instead of an insert.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"


    ''' <summary>
    ''' Index 0 is valid only while PK_ColunaCaixa is the first column added in GetTableSchema. Each
    ''' accessor below depends on that order in the same way, up to ModifiedBy at index 7.
    ''' </summary>
    Public Shared ReadOnly Property PK_ColunaCaixaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NumColunaCaixaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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

#End Region

End Class

End Namespace
