' Maps one table in the dbo schema of the SubSonicProviderImagens data provider, whose rows hold a
' binary document with a file name, a description and created/modified fields, tied by an integer
' to another record. The table schema is built lazily, once, in GetTableSchema. Every instance,
' the query factory and the column accessors then share it, so each constructor calls SetSQLProps
' before doing anything else. Typed properties read and write column values through the base
' class, using the names held in the Columns structure. Nullable integer and date columns are
' exposed as plain values with a companion HasValue flag. The shared Insert and Update helpers
' build a fresh instance from their arguments and save it under the current user's name.
Imports System
Imports SubSonic
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DALIMAGENS
''' <summary>
''' This is an ActiveRecord class which wraps the CybeLio_DocRelNecessidades table.
''' </summary>
<Serializable()> _
Public Class CybeLio_DocRelNecessidades
    Inherits ActiveRecord(Of CybeLio_DocRelNecessidades)
#Region "Default Settings"
    ''' <summary>
    ''' Ensures the shared schema exists; every constructor and the Schema property go through here
    ''' before any column is touched.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Creates an unsaved row: schema first, then defaults, then MarkNew so that a later Save
    ''' inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, InitSetDefaults is not called here; ForceDefaults runs
    ''' only when useDatabaseDefaults is True, and the row is still marked new either way.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value; defaults are applied first and are then
    ''' overwritten by whatever the load reads.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by a single column match, where columnName should be one of the Columns names, for
    ''' example Columns.NomeFicheiro.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region
#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema can still be Nothing when Schema is read before any instance has been
            ' built, so the schema is created on first access.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' This guard makes the build run only once; later calls reuse the schema already assigned
        ' and registered.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("CybeLio_DocRelNecessidades", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            schema.Columns = New TableSchema.TableColumnCollection

            schema.SchemaName = "dbo"

            'columns
            Dim colvarPKDocRelacaoNecessidades As New TableSchema.TableColumn(schema)
            colvarPKDocRelacaoNecessidades.ColumnName = "PK_DocRelacaoNecessidades"
            colvarPKDocRelacaoNecessidades.DataType = DbType.Int32
            colvarPKDocRelacaoNecessidades.MaxLength = 0
            ' The database generates the primary key, so Insert never sets it and Update must
            ' supply it.
            colvarPKDocRelacaoNecessidades.AutoIncrement = True
            colvarPKDocRelacaoNecessidades.IsNullable = False
            colvarPKDocRelacaoNecessidades.IsPrimaryKey = True
            colvarPKDocRelacaoNecessidades.IsForeignKey = False
            colvarPKDocRelacaoNecessidades.IsReadOnly = False

            schema.Columns.Add(colvarPKDocRelacaoNecessidades)

            Dim colvarFKRelacaoNecessidades As New TableSchema.TableColumn(schema)
            colvarFKRelacaoNecessidades.ColumnName = "FK_RelacaoNecessidades"
            colvarFKRelacaoNecessidades.DataType = DbType.Int32
            colvarFKRelacaoNecessidades.MaxLength = 0
            colvarFKRelacaoNecessidades.AutoIncrement = False
            colvarFKRelacaoNecessidades.IsNullable = True
            colvarFKRelacaoNecessidades.IsPrimaryKey = False
            ' Despite its name, this column is not declared as a foreign key, so the schema itself
            ' enforces no relation to another table.
            colvarFKRelacaoNecessidades.IsForeignKey = False
            colvarFKRelacaoNecessidades.IsReadOnly = False

            schema.Columns.Add(colvarFKRelacaoNecessidades)

            Dim colvarDocumento As New TableSchema.TableColumn(schema)
            colvarDocumento.ColumnName = "Documento"
            colvarDocumento.DataType = DbType.Binary
            ' Int32.MaxValue as the length lets the column carry a binary document of whatever
            ' size the provider accepts.
            colvarDocumento.MaxLength = 2147483647
            colvarDocumento.AutoIncrement = False
            colvarDocumento.IsNullable = True
            colvarDocumento.IsPrimaryKey = False
            colvarDocumento.IsForeignKey = False
            colvarDocumento.IsReadOnly = False

            schema.Columns.Add(colvarDocumento)

            Dim colvarNomeFicheiro As New TableSchema.TableColumn(schema)
            colvarNomeFicheiro.ColumnName = "NomeFicheiro"
            colvarNomeFicheiro.DataType = DbType.AnsiString
            colvarNomeFicheiro.MaxLength = 255
            colvarNomeFicheiro.AutoIncrement = False
            colvarNomeFicheiro.IsNullable = True
            colvarNomeFicheiro.IsPrimaryKey = False
            colvarNomeFicheiro.IsForeignKey = False
            colvarNomeFicheiro.IsReadOnly = False

            schema.Columns.Add(colvarNomeFicheiro)

            Dim colvarDescricao As New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False

            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False

            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False

            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)

            ' From here on Schema returns this table, and the Column accessors further down index
            ' into its Columns in the exact order they were added above.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("CybeLio_DocRelNecessidades", schema)
        End If
    End Sub
    ''' <summary>
    ''' Starts a query against this table using the shared schema, which is built first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
#Region "Props"
    <XmlAttribute("PK_DocRelacaoNecessidades")> _
    Public Property PK_DocRelacaoNecessidades() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DocRelacaoNecessidades)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DocRelacaoNecessidades, value)
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidades")> _
    Public Property FK_RelacaoNecessidades() As Integer
        Get
            ' A database null reads back as 0, so callers that must tell null from a real 0 check
            ' FK_RelacaoNecessidadesHasValue instead.
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidades)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidades, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidades) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidades)
            ' False clears the column to null; True only fills a null column with 0 and leaves an
            ' existing value alone, so 7 stays 7.
            If Not value Then
                SetColumnValue(Columns.FK_RelacaoNecessidades, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_RelacaoNecessidades, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Documento")> _
    Public Property Documento() As Byte()
        Get
            Return GetColumnValue(Of Byte())(Columns.Documento)
        End Get
        Set(ByVal value As Byte())
            SetColumnValue(Columns.Documento, value)
        End Set
    End Property

    <XmlAttribute("NomeFicheiro")> _
    Public Property NomeFicheiro() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeFicheiro)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeFicheiro, value)
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            ' A null creation date reads as 1 January 1900, the same value CreatedOnHasValue
            ' writes when set to True on a null column, so only CreatedOnHasValue tells a stored
            ' placeholder from a real null.
            Return If(Not val.HasValue, New DateTime(1900, 1, 1), val.Value)
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            ' False writes null; True on a null column stores the 1900-01-01 placeholder, so the
            ' getter returns the same date before and after.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            ' Same null handling as CreatedOn: null reads back as 1 January 1900.
            Return If(Not val.HasValue, New DateTime(1900, 1, 1), val.Value)
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            ' Mirrors CreatedOnHasValue: False clears the column, True fills only a null column
            ' with the 1900-01-01 placeholder.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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
#Region "Methods"
    ''' <summary>
    ''' Because these parameters are non-nullable Integer and Date, this helper cannot store null in
    ''' FK_RelacaoNecessidades, CreatedOn or ModifiedOn; the key is left for the database to
    ''' generate.
    ''' </summary>
    Public Overloads Shared Sub Insert(ByVal varFK_RelacaoNecessidades As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        Dim instance As New CybeLio_DocRelNecessidades()
        instance.FK_RelacaoNecessidades = varFK_RelacaoNecessidades
        instance.Documento = varDocumento
        instance.NomeFicheiro = varNomeFicheiro
        instance.Descricao = varDescricao
        instance.CreatedOn = varCreatedOn
        instance.CreatedBy = varCreatedBy
        instance.ModifiedOn = varModifiedOn
        instance.ModifiedBy = varModifiedBy
        ' HttpContext.Current is Nothing outside a web request, so the thread's principal supplies
        ' the user name passed to Save instead.
        If HttpContext.Current IsNot Nothing Then
            instance.Save(HttpContext.Current.User.Identity.Name)
        Else
            instance.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes a row without loading it first: every column is set from the arguments, so callers
    ''' must pass the existing values of any columns they mean to keep, including the binary
    ''' document.
    ''' </summary>
    Public Overloads Shared Sub Update(ByVal varPK_DocRelacaoNecessidades As Integer, ByVal varFK_RelacaoNecessidades As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        Dim instance As New CybeLio_DocRelNecessidades()
        instance.PK_DocRelacaoNecessidades = varPK_DocRelacaoNecessidades
        instance.FK_RelacaoNecessidades = varFK_RelacaoNecessidades
        instance.Documento = varDocumento
        instance.NomeFicheiro = varNomeFicheiro
        instance.Descricao = varDescricao
        instance.CreatedOn = varCreatedOn
        instance.CreatedBy = varCreatedBy
        instance.ModifiedOn = varModifiedOn
        instance.ModifiedBy = varModifiedBy
        ' Clearing IsNew makes Save update the row whose key is varPK_DocRelacaoNecessidades
        ' instead of inserting a new one.
        instance.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            instance.Save(HttpContext.Current.User.Identity.Name)
        Else
            instance.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Columns Struct"
    Public Structure Columns
        ''' <summary>
        ''' A VB structure needs at least one instance member; the names below are shared fields, so
        ''' the structure serves only as a holder for column names.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These strings are the keys the typed properties pass to GetColumnValue and
        ''' SetColumnValue, and they must match the ColumnName values set in GetTableSchema.
        ''' </summary>
        Public Shared PK_DocRelacaoNecessidades As String = "PK_DocRelacaoNecessidades"
        Public Shared FK_RelacaoNecessidades As String = "FK_RelacaoNecessidades"
        Public Shared Documento As String = "Documento"
        Public Shared NomeFicheiro As String = "NomeFicheiro"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

    Public Shared ReadOnly Property PK_DocRelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            ' The index follows the order in which GetTableSchema adds columns; inserting or
            ' reordering a column there shifts every accessor from 0 to 8.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DocumentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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
#End Region
End Class
End Namespace
