' Maps one row of the dbo.D_TipoRelacaoNecessidades table onto a SubSonic ActiveRecord with eight
' columns: an auto-increment integer key, two nullable integers, a description and four audit
' fields. The table schema is built once by GetTableSchema, cached in BaseSchema and registered
' with the SubSonicProviderContabilidade provider. Every constructor, Schema and CreateQuery reach
' it through SetSQLProps before any column is touched. Typed properties read and write values by
' the names in Columns, turning database nulls into 0 or 1900-01-01, with HasValue companions to
' test or restore the null. The shared Insert and Update build a full row and save it under the
' current web or thread user name.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_TipoRelacaoNecessidades table.
''' </summary>
<Serializable()> _
Public Class D_TipoRelacaoNecessidades
    Inherits ActiveRecord(Of D_TipoRelacaoNecessidades)



#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds an empty new record: the schema must exist before SetDefaults can apply column
    ''' defaults, and MarkNew makes a later Save insert rather than update.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Passing True applies the database defaults through ForceDefaults instead of SetDefaults;
    ''' passing False leaves every column unset, so each nullable property reads as 0 or 1900-01-01
    ''' until assigned.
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
    ''' Loads the row whose primary key equals keyID; defaults are applied first and are then
    ''' overwritten by whatever the load brings back.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching columnName against columnValue, so columnName should be one of the strings
    ''' in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the schema is in place before any default, load or
    ''' column access.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema lazily on first use, so shared callers such as CreateQuery and the typed
    ''' column properties work before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' The guard makes the build run once; later calls find the schema already set and return
        ' without rebuilding or re-registering it.
        If Not IsSchemaInitialized Then
            Dim schemaTable As New TableSchema.Table("D_TipoRelacaoNecessidades", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            '-- PK_TipoRelacaoNecessidades -------------------------------------------------
            Dim colvarPK_TipoRelacaoNecessidades As New TableSchema.TableColumn(schemaTable)
            colvarPK_TipoRelacaoNecessidades.ColumnName = "PK_TipoRelacaoNecessidades"
            colvarPK_TipoRelacaoNecessidades.DataType = DbType.Int32
            colvarPK_TipoRelacaoNecessidades.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns it.
            colvarPK_TipoRelacaoNecessidades.AutoIncrement = True
            colvarPK_TipoRelacaoNecessidades.IsNullable = False
            colvarPK_TipoRelacaoNecessidades.IsPrimaryKey = True
            colvarPK_TipoRelacaoNecessidades.IsForeignKey = False
            colvarPK_TipoRelacaoNecessidades.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_TipoRelacaoNecessidades)

            '-- CodigoInterno -------------------------------------------------
            Dim colvarCodigoInterno As New TableSchema.TableColumn(schemaTable)
            colvarCodigoInterno.ColumnName = "CodigoInterno"
            colvarCodigoInterno.DataType = DbType.Int32
            colvarCodigoInterno.MaxLength = 0
            colvarCodigoInterno.AutoIncrement = False
            colvarCodigoInterno.IsNullable = True
            colvarCodigoInterno.IsPrimaryKey = False
            colvarCodigoInterno.IsForeignKey = False
            colvarCodigoInterno.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoInterno)

            '-- DescricaoTipo -------------------------------------------------
            Dim colvarDescricaoTipo As New TableSchema.TableColumn(schemaTable)
            colvarDescricaoTipo.ColumnName = "DescricaoTipo"
            colvarDescricaoTipo.DataType = DbType.AnsiString
            ' DescricaoTipo is a non-Unicode string of at most 255 characters; CreatedBy and
            ' ModifiedBy allow 100.
            colvarDescricaoTipo.MaxLength = 255
            colvarDescricaoTipo.AutoIncrement = False
            colvarDescricaoTipo.IsNullable = True
            colvarDescricaoTipo.IsPrimaryKey = False
            colvarDescricaoTipo.IsForeignKey = False
            colvarDescricaoTipo.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricaoTipo)

            '-- CreatedOn -------------------------------------------------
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

            '-- CreatedBy -------------------------------------------------
            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            '-- ModifiedOn -------------------------------------------------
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

            '-- ModifiedBy -------------------------------------------------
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

            '-- Ordem -------------------------------------------------
            Dim colvarOrdem As New TableSchema.TableColumn(schemaTable)
            colvarOrdem.ColumnName = "Ordem"
            colvarOrdem.DataType = DbType.Int32
            colvarOrdem.MaxLength = 0
            colvarOrdem.AutoIncrement = False
            colvarOrdem.IsNullable = True
            colvarOrdem.IsPrimaryKey = False
            colvarOrdem.IsForeignKey = False
            colvarOrdem.IsReadOnly = False
            schemaTable.Columns.Add(colvarOrdem)

            ' The order in which columns are added fixes their indexes: the typed column
            ' properties below read positions 0 to 7 and must be kept in step with this list.
            BaseSchema = schemaTable
            ' Registering under the table name lets the provider find this schema by name as well
            ' as through BaseSchema.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_TipoRelacaoNecessidades", schemaTable)
        End If
    End Sub
    ''' <summary>
    ''' Each call returns a fresh Query over this table.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"
    <XmlAttribute("PK_TipoRelacaoNecessidades")> _
    Public Property PK_TipoRelacaoNecessidades() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_TipoRelacaoNecessidades)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_TipoRelacaoNecessidades, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads a database null as 0, so a stored 0 and a missing value look the same here;
    ''' CodigoInternoHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("CodigoInterno")> _
    Public Property CodigoInterno As Integer
        Get
            Dim ret = GetColumnValue(Of Integer?)(Columns.CodigoInterno)
            If ret Is Nothing Then
                Return 0
            Else
                Return CInt(ret)
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodigoInterno, value)
        End Set
    End Property

    ''' <summary>
    ''' Not serialized to XML; it only reports or changes whether CodigoInterno holds a database
    ''' null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CodigoInternoHasValue As Boolean
        Get
            Dim ret = GetColumnValue(Of Integer?)(Columns.CodigoInterno)
            Return ret.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim ret = GetColumnValue(Of Integer?)(Columns.CodigoInterno)
            ' False clears the column to null. True fills in 0 only when the column is null, so
            ' for a stored 7, setting True keeps 7, while for a null it becomes 0.
            If Not value Then
                SetColumnValue(Columns.CodigoInterno, Nothing)
            ElseIf value And Not ret.HasValue Then
                SetColumnValue(Columns.CodigoInterno, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DescricaoTipo")> _
    Public Property DescricaoTipo() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoTipo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoTipo, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads a database null as 1 January 1900, so that date can mean either a real value or no
    ''' value; CreatedOnHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If ret Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return CDate(ret)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null CreatedOn stores 1 January 1900, the same date the getter shows for a
    ''' null, while a date already stored is left as it is.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            Return ret.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not ret.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
    ''' Same null handling as CreatedOn: a null reads as 1 January 1900, and ModifiedOnHasValue
    ''' reports or restores the null.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If ret Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return CDate(ret)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            Return ret.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim ret = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not ret.HasValue Then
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
    ''' A null Ordem reads as 0; OrdemHasValue, below, sets or clears the null the same way as the
    ''' other HasValue properties.
    ''' </summary>
    <XmlAttribute("Ordem")> _
    Public Property Ordem As Integer
        Get
            Dim ret = GetColumnValue(Of Integer?)(Columns.Ordem)
            If ret Is Nothing Then
                Return 0
            Else
                Return CInt(ret)
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ordem, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property OrdemHasValue As Boolean
        Get
            Dim ret = GetColumnValue(Of Integer?)(Columns.Ordem)
            Return ret.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim ret = GetColumnValue(Of Integer?)(Columns.Ordem)
            If Not value Then
                SetColumnValue(Columns.Ordem, Nothing)
            ElseIf value And Not ret.HasValue Then
                SetColumnValue(Columns.Ordem, 0)
            End If
        End Set
    End Property

#End Region


#Region "Inserting"
    ''' <summary>
    ''' The key is not passed because the database generates it. Every other column is assigned, so
    ''' this path never stores a null: a caller with no value must pass 0 or a date, which is then
    ''' saved as real data.
    ''' </summary>
    Public Shared Sub Insert(ByVal varCodigoInterno As Integer, varDescricaoTipo As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varOrdem As Integer)
        Dim item As New D_TipoRelacaoNecessidades()
        item.CodigoInterno = varCodigoInterno
        item.DescricaoTipo = varDescricaoTipo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Ordem = varOrdem
        ' Inside a web request the request user's name is passed to Save; outside one, such as in
        ' a service or a test, the current thread principal's name is used instead.
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub
#End Region

#Region "Updating"
    ''' <summary>
    ''' Rewrites every column of the row with key varPK_TipoRelacaoNecessidades from the arguments
    ''' alone, without loading the row first, so any column not meant to change must still be passed
    ''' with its current value.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_TipoRelacaoNecessidades As Integer, ByVal varCodigoInterno As Integer, varDescricaoTipo As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varOrdem As Integer)
        Dim item As New D_TipoRelacaoNecessidades()
        item.PK_TipoRelacaoNecessidades = varPK_TipoRelacaoNecessidades
        item.CodigoInterno = varCodigoInterno
        item.DescricaoTipo = varDescricaoTipo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Ordem = varOrdem

        ' The record starts out marked new by its constructor; clearing IsNew makes Save treat it
        ' as an existing row instead of inserting a new one.
        item.IsNew = False
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column property reads the schema column by position, so this one depends on the
    ''' key being the first column added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_TipoRelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoInternoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoTipoColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property OrdemColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Holds the column names as shared strings, which the property getters and setters use to
    ''' address values, so renaming a column in the schema means changing the string here too.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A VB Structure must declare at least one instance field or event, and x is the only
        ''' instance member here.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_TipoRelacaoNecessidades As String = "PK_TipoRelacaoNecessidades"

        Public Shared CodigoInterno As String = "CodigoInterno"

        Public Shared DescricaoTipo As String = "DescricaoTipo"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

        Public Shared Ordem As String = "Ordem"

    End Structure

#End Region


End Class
End Namespace
