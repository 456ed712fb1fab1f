' Maps one row of the dbo.M_BalanceteAta table, reached through the SubSonicProviderContabilidade
' provider, onto a SubSonic ActiveRecord object. Every constructor and the shared Schema accessor
' first make sure a single shared table schema exists. That schema is built once, kept in
' BaseSchema and registered with the provider. Typed properties then read and write column values
' by the names held in the nested Columns structure, and nullable integer and date columns appear
' as a plain value plus a HasValue flag. Shared Insert and Update fill a fresh instance from plain
' parameters and save it under the current web or thread user name.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab
#Region "M_BalanceteAta class"

''' <summary>
''' Serializable, and each mapped property carries an XmlAttribute with its column name, so the
''' record can be written as XML. The HasValue flags are excluded from XML with XmlIgnore.
''' </summary>
<Serializable()>
Public Class M_BalanceteAta
    Inherits ActiveRecord(Of M_BalanceteAta)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Used for new rows. SetDefaults fills column defaults, then MarkNew flags the object so that
    ''' a later Save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this skips SetDefaults. With True it takes the
    ''' database defaults through ForceDefaults; with False the columns start unset. In both cases
    ''' the object is marked new.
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
    ''' Loads the row whose primary key equals keyID. The schema has to exist before LoadByKey can
    ''' build its query, which is why SetSQLProps runs first.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column. columnName should be one of the names in the Columns structure
    ''' so that it matches a column declared in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called by every constructor and by Schema. The actual work is guarded inside GetTableSchema,
    ''' so calls after the first build nothing new.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema Accessor"

    ''' <summary>
    ''' Builds the schema lazily when no instance has been constructed yet. This lets shared members
    ''' such as CreateQuery and the typed column accessors work without first creating an object.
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
    ''' Does its work only while IsSchemaInitialized is false. The order of the Columns.Add calls
    ''' fixes the indexes used by the Typed Columns accessors, with PK_BalanceteAta at 0 and
    ''' Secretario at 10. Adding or reordering a column here therefore means updating those indexes
    ''' as well.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_BalanceteAta", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns

            Dim colvarPKBalanceteAta As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarPKBalanceteAta.ColumnName = "PK_BalanceteAta"
            colvarPKBalanceteAta.DataType = DbType.Int32
            colvarPKBalanceteAta.MaxLength = 0
            ' The database assigns this identity value, which is why Insert never sets it and
            ' Update must supply it.
            colvarPKBalanceteAta.AutoIncrement = True
            colvarPKBalanceteAta.IsNullable = False
            colvarPKBalanceteAta.IsPrimaryKey = True
            colvarPKBalanceteAta.IsForeignKey = False
            colvarPKBalanceteAta.IsReadOnly = False

            tblSchema.Columns.Add(colvarPKBalanceteAta)

            Dim colvarFKBalancete As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKBalancete.ColumnName = "FK_Balancete"
            colvarFKBalancete.DataType = DbType.Int32
            colvarFKBalancete.MaxLength = 0
            colvarFKBalancete.AutoIncrement = False
            ' Nullable in the table, so the FK_Balancete and FK_BalanceteHasValue property pair
            ' below is needed to tell a null apart from a stored 0.
            colvarFKBalancete.IsNullable = True
            colvarFKBalancete.IsPrimaryKey = False
            colvarFKBalancete.IsForeignKey = False
            colvarFKBalancete.IsReadOnly = False

            tblSchema.Columns.Add(colvarFKBalancete)

            Dim colvarNumeroAta As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNumeroAta.ColumnName = "NumeroAta"
            colvarNumeroAta.DataType = DbType.Int32
            colvarNumeroAta.MaxLength = 0
            colvarNumeroAta.AutoIncrement = False
            colvarNumeroAta.IsNullable = True
            colvarNumeroAta.IsPrimaryKey = False
            colvarNumeroAta.IsForeignKey = False
            colvarNumeroAta.IsReadOnly = False

            tblSchema.Columns.Add(colvarNumeroAta)

            Dim colvarTextoAta As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarTextoAta.ColumnName = "TextoAta"
            colvarTextoAta.DataType = DbType.AnsiString
            colvarTextoAta.MaxLength = 2147483647
            colvarTextoAta.AutoIncrement = False
            colvarTextoAta.IsNullable = True
            colvarTextoAta.IsPrimaryKey = False
            colvarTextoAta.IsForeignKey = False
            colvarTextoAta.IsReadOnly = False

            tblSchema.Columns.Add(colvarTextoAta)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False

            tblSchema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False

            tblSchema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False

            tblSchema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            tblSchema.Columns.Add(colvarModifiedBy)

            ' Presidente, VicePresidente and Secretario are declared with a maximum of 255
            ' characters, while CreatedBy and ModifiedBy are declared with 50.
            Dim colvarPresidente As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarPresidente.ColumnName = "Presidente"
            colvarPresidente.DataType = DbType.AnsiString
            colvarPresidente.MaxLength = 255
            colvarPresidente.AutoIncrement = False
            colvarPresidente.IsNullable = True
            colvarPresidente.IsPrimaryKey = False
            colvarPresidente.IsForeignKey = False
            colvarPresidente.IsReadOnly = False

            tblSchema.Columns.Add(colvarPresidente)

            Dim colvarVicePresidente As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarVicePresidente.ColumnName = "VicePresidente"
            colvarVicePresidente.DataType = DbType.AnsiString
            colvarVicePresidente.MaxLength = 255
            colvarVicePresidente.AutoIncrement = False
            colvarVicePresidente.IsNullable = True
            colvarVicePresidente.IsPrimaryKey = False
            colvarVicePresidente.IsForeignKey = False
            colvarVicePresidente.IsReadOnly = False

            tblSchema.Columns.Add(colvarVicePresidente)

            Dim colvarSecretario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarSecretario.ColumnName = "Secretario"
            colvarSecretario.DataType = DbType.AnsiString
            colvarSecretario.MaxLength = 255
            colvarSecretario.AutoIncrement = False
            colvarSecretario.IsNullable = True
            colvarSecretario.IsPrimaryKey = False
            colvarSecretario.IsForeignKey = False
            colvarSecretario.IsReadOnly = False

            tblSchema.Columns.Add(colvarSecretario)

            ' BaseSchema is set before registration so that Schema returns this table from here
            ' on. Registering it under the table name lets later provider-level queries resolve
            ' M_BalanceteAta.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_BalanceteAta", tblSchema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a query bound to this table. Reading Schema here builds the schema on first use.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' Read as a plain Integer because the column is a non-null identity; there is no HasValue
    ''' companion for it.
    ''' </summary>
    <XmlAttribute("PK_BalanceteAta")>
    Public Property PK_BalanceteAta As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_BalanceteAta)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_BalanceteAta, value)
        End Set
    End Property

    <XmlAttribute("FK_Balancete")>
    Public Property FK_Balancete As Integer
        Get
            ' A null column reads as 0 through GetValueOrDefault. A stored 0 reads the same way,
            ' so FK_BalanceteHasValue is the only way to tell the two apart.
            Return GetColumnValue(Of Integer?)(Columns.FK_Balancete).GetValueOrDefault()
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Balancete, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property FK_BalanceteHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_Balancete) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False always writes null to the column. True acts only when the column is currently
            ' null, and then writes 0, so an existing value such as 42 is kept. Starting from
            ' null, setting True makes FK_Balancete read 0 and this flag read True.
            Dim val = GetColumnValue(Of Integer?)(Columns.FK_Balancete)

            If ((value = False) Or IsNothing(value)) Then
                SetColumnValue(Columns.FK_Balancete, Nothing)
            ElseIf ((value = True) And val Is Nothing) Then
                SetColumnValue(Columns.FK_Balancete, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroAta")>
    Public Property NumeroAta As Integer
        Get
            ' Same null-to-0 rule as FK_Balancete; NumeroAtaHasValue tells the two cases apart.
            Return GetColumnValue(Of Integer?)(Columns.NumeroAta).GetValueOrDefault()
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroAta, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property NumeroAtaHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.NumeroAta) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as FK_BalanceteHasValue: False clears the column to null, and True fills
            ' in 0 only when the column is null.
            Dim val = GetColumnValue(Of Integer?)(Columns.NumeroAta)

            If ((value = False) Or IsNothing(value)) Then
                SetColumnValue(Columns.NumeroAta, Nothing)
            ElseIf ((value = True) And val Is Nothing) Then
                SetColumnValue(Columns.NumeroAta, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TextoAta")>
    Public Property TextoAta As String
        Get
            Return GetColumnValue(Of String)(Columns.TextoAta)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TextoAta, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")>
    Public Property CreatedOn As DateTime
        Get
            ' A null date reads as 1 January 1900 rather than DateTime.MinValue. Callers that must
            ' tell a null apart from a real 1900-01-01 need CreatedOnHasValue.
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return New DateTime?(New DateTime(1900, 1, 1)).GetValueOrDefault()
            Else
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault()
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores 1900-01-01. That is the same value the getter
            ' already reports for null, so CreatedOn reads unchanged while CreatedOnHasValue
            ' becomes True. False clears the column, and True on a non-null date leaves it
            ' untouched.
            Dim val = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

            If ((value = False) Or IsNothing(value)) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf ((value = True) And val Is Nothing) Then
                SetColumnValue(Columns.CreatedOn, New DateTime?(New DateTime(1900, 1, 1)))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")>
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")>
    Public Property ModifiedOn As DateTime
        Get
            ' Same 1900-01-01 fallback as CreatedOn, with ModifiedOnHasValue as the way to detect
            ' a real null.
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return New DateTime?(New DateTime(1900, 1, 1)).GetValueOrDefault()
            Else
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault()
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors CreatedOnHasValue: False clears the column, and True stores 1900-01-01 only
            ' when the column is null.
            Dim val = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

            If ((value = False) Or IsNothing(value)) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf ((value = True) And val Is Nothing) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime?(New DateTime(1900, 1, 1)))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")>
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("Presidente")>
    Public Property Presidente As String
        Get
            Return GetColumnValue(Of String)(Columns.Presidente)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Presidente, value)
        End Set
    End Property

    <XmlAttribute("VicePresidente")>
    Public Property VicePresidente As String
        Get
            Return GetColumnValue(Of String)(Columns.VicePresidente)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.VicePresidente, value)
        End Set
    End Property

    <XmlAttribute("Secretario")>
    Public Property Secretario As String
        Get
            Return GetColumnValue(Of String)(Columns.Secretario)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Secretario, value)
        End Set
    End Property

#End Region

#Region "Foreign Keys"

#End Region

#Region "Shared Insert"

    ''' <summary>
    ''' Every parameter is a non-nullable value type or a string. The nullable integer and date
    ''' columns therefore receive whatever is passed, such as 0 or a real date, and cannot be left
    ''' null through this method. PK_BalanceteAta is not assigned: the constructor marks the item
    ''' new, so Save inserts the row and the database assigns the key.
    ''' </summary>
    Public Shared Sub Insert(varFK_Balancete As Integer, varNumeroAta As Integer, varTextoAta As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varPresidente As String, varVicePresidente As String, varSecretario As String)
        Dim item As New M_BalanceteAta


        item.FK_Balancete = varFK_Balancete

        item.NumeroAta = varNumeroAta

        item.TextoAta = varTextoAta

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Presidente = varPresidente

        item.VicePresidente = varVicePresidente

        item.Secretario = varSecretario


        ' Inside a web request the saving user is the request's identity name. Otherwise
        ' HttpContext.Current is Nothing and the thread principal's name is used, so non-web
        ' callers can use this method too.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Shared Update"

    ''' <summary>
    ''' Updates without loading the row first. A fresh instance is filled with every value,
    ''' including the key, so the row identified by varPK_BalanceteAta is written with all the
    ''' values passed. Any column the caller does not mean to change must be resent with its current
    ''' value.
    ''' </summary>
    Public Shared Sub Update(varPK_BalanceteAta As Integer, varFK_Balancete As Integer, varNumeroAta As Integer, varTextoAta As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varPresidente As String, varVicePresidente As String, varSecretario As String)
        Dim item As New M_BalanceteAta

        item.PK_BalanceteAta = varPK_BalanceteAta

        item.FK_Balancete = varFK_Balancete

        item.NumeroAta = varNumeroAta

        item.TextoAta = varTextoAta

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Presidente = varPresidente

        item.VicePresidente = varVicePresidente

        item.Secretario = varSecretario


        ' The constructor marked the object new. Clearing IsNew makes Save issue an update keyed
        ' by PK_BalanceteAta instead of inserting a row with a new key.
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
    ''' Each accessor indexes Schema.Columns by its position in the Add order of GetTableSchema.
    ''' Reading Schema builds the schema on first access.
    ''' </summary>
    Public Shared ReadOnly Property PK_BalanceteAtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_BalanceteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroAtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property TextoAtaColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property PresidenteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property VicePresidenteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property SecretarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names that the property getters and setters pass to GetColumnValue and
    ''' SetColumnValue. Each string must match a ColumnName declared in GetTableSchema, since
    ''' columns are looked up by these names.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer

        Public Shared PK_BalanceteAta As String = "PK_BalanceteAta"
        Public Shared FK_Balancete As String = "FK_Balancete"
        Public Shared NumeroAta As String = "NumeroAta"
        Public Shared TextoAta As String = "TextoAta"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Presidente As String = "Presidente"
        Public Shared VicePresidente As String = "VicePresidente"
        Public Shared Secretario As String = "Secretario"
    End Structure

#End Region
End Class

#End Region

End Namespace
