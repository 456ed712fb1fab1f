' Wraps one database table of descriptions with audit columns (created, modified and deleted, each
' with a date and a user name) as a SubSonic ActiveRecord. Every constructor and the Schema
' accessor go through SetSQLProps, which builds the table schema when IsSchemaInitialized reports
' false and registers it with the "SubSonicProviderContabilidade" provider. Properties read and
' write row values through the base GetColumnValue and SetColumnValue, keyed by the names in the
' Columns structure. Nullable date columns appear as plain Date with 1900-01-01 standing for null,
' plus a matching HasValue flag. The shared Insert and Update build a fresh instance and save it
' under the current web or thread user name.
Option Strict On
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_DescrCorrespSNC table.
''' </summary>
<Serializable()> _
Public Class M_DescrCorrespSNC
    Inherits ActiveRecord(Of M_DescrCorrespSNC)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' The schema is set up before SetDefaults so default values have a column table to apply to,
    ''' and MarkNew makes a later Save perform an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' When useDatabaseDefaults is False, neither SetDefaults nor ForceDefaults runs, so the new
    ''' record starts with no defaults at all.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then ForceDefaults()
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructors this one does not call MarkNew. Defaults are applied
    ''' before LoadByKey, so any column the load fills replaces its default.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any single column instead of the key; the names in the Columns structure match the
    ''' schema's column names and fit columnName here.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Constructors and the Schema property both come through here, so the schema is built by
    ''' whichever of them runs first.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Query accessor for the M_DescrCorrespSNC table.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Lets shared members such as CreateQuery and the typed column properties work before
            ' any instance has been constructed.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' The order of the Add calls below fixes each column's position, and the typed column
        ' properties read columns by index 0 to 7, so reordering these blocks changes what those
        ' properties return.
        If Not IsSchemaInitialized Then
            ' The provider name here must match the one used when the schema is registered at the
            ' end of this method.
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_DescrCorrespSNC", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPKDescrCorrespSNC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKDescrCorrespSNC.ColumnName = "PK_DescrCorrespSNC"
            colvarPKDescrCorrespSNC.DataType = DbType.Int32
            colvarPKDescrCorrespSNC.MaxLength = 0
            ' The key is auto-increment and not nullable, which is why the shared Insert never
            ' assigns it.
            colvarPKDescrCorrespSNC.AutoIncrement = True
            colvarPKDescrCorrespSNC.IsNullable = False
            colvarPKDescrCorrespSNC.IsPrimaryKey = True
            colvarPKDescrCorrespSNC.IsForeignKey = False
            colvarPKDescrCorrespSNC.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKDescrCorrespSNC)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            ' Descricao allows up to 255 characters, while the three user name columns below allow
            ' 250.
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            ' BaseSchema is assigned before registration, so the Schema property returns this
            ' table from now on without rebuilding it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_DescrCorrespSNC", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Goes through the Schema property, so it triggers the schema build if nothing else has done
    ''' so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' GetColumnValue
    ''' </summary>
    <XmlAttribute("PK_DescrCorrespSNC")> _
    Public Property PK_DescrCorrespSNC() As Int32
        Get
            Return GetColumnValue(Of Int32)(Columns.PK_DescrCorrespSNC)
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.PK_DescrCorrespSNC, value)
        End Set
    End Property

    ''' <summary>
    ''' GetColumnValue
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
    ''' GetColumnValue
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' A null CreatedOn reads back as 1900-01-01, so a stored 1900-01-01 and a null look
            ' the same here; CreatedOnHasValue is the only way to tell them apart.
            Dim tmpVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not tmpVal.HasValue Then
                tmpVal = New Date(1900, 1, 1)
            End If
            Return tmpVal.Value
        End Get
        Set(ByVal value As Date)
            ' This setter always stores a date; the only way to store null is to set
            ' CreatedOnHasValue to False.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Left out of XML serialization, so only the CreatedOn attribute is written, and a null is
    ''' written as 1900-01-01.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Not (GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null. True writes 1900-01-01 only when the column is
            ' null, so with 2020-05-03 stored, setting True keeps 2020-05-03.
            Dim tmpVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value) And (tmpVal Is Nothing) Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' GetColumnValue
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
    ''' GetColumnValue
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            ' Same null-to-1900-01-01 substitution as CreatedOn.
            Dim tmpVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not tmpVal.HasValue Then
                tmpVal = New Date(1900, 1, 1)
            End If
            Return tmpVal.Value
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Not (GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as CreatedOnHasValue: False clears to null, and True fills in 1900-01-01
            ' only when the column is null.
            Dim tmpVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value) And (tmpVal Is Nothing) Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' GetColumnValue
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
    ''' GetColumnValue
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As Date
        Get
            ' Same null-to-1900-01-01 substitution as CreatedOn.
            Dim tmpVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not tmpVal.HasValue Then
                tmpVal = New Date(1900, 1, 1)
            End If
            Return tmpVal.Value
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If Not (GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as CreatedOnHasValue, applied to DeletedOn.
            Dim tmpVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value) And (tmpVal Is Nothing) Then
                SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' GetColumnValue
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Each date parameter is a non-nullable Date, so this call stores a value in all three date
    ''' columns; to leave one null, build an instance and set its HasValue flag to False instead.
    ''' The key is left unset because the column is auto-increment.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        Dim item As New M_DescrCorrespSNC()

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Inside a web request the user name comes from the request's user; otherwise it comes
        ' from the thread's current principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Nothing is loaded from the database first; the record is built entirely from the arguments,
    ''' so every column, including the created fields, is overwritten with what is passed in.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_DescrCorrespSNC As Int32, ByVal varDescricao As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        Dim item As New M_DescrCorrespSNC()

        item.PK_DescrCorrespSNC = varPK_DescrCorrespSNC

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Without this, the MarkNew call in the constructor would make Save insert a new row
        ' instead of updating the row with this key.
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
    ''' Index 0 is the first column added in GetTableSchema; each property below takes the next
    ''' index in the same order.
    ''' </summary>
    Public Shared ReadOnly Property PK_DescrCorrespSNCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' These shared strings equal the ColumnName values set in GetTableSchema and serve as keys for
    ''' GetColumnValue, SetColumnValue and LoadByParam.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_DescrCorrespSNC As String = "PK_DescrCorrespSNC"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure
#End Region

End Class
End Namespace
