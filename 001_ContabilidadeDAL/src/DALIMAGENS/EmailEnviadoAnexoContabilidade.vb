' Maps rows of the EmailEnviadoAnexoContabilidade table on the SubSonicProviderImagens data
' provider onto a SubSonic ActiveRecord with typed properties. Every constructor calls SetSQLProps
' first, which builds the shared column schema and registers it with the provider, so queries and
' lookups by column name can resolve. Properties read and write the record's column values through
' the names in the Columns structure. The nullable FK_EmailEnviado and date columns each get a
' HasValue companion that separates a stored null from the fallback the getter returns. The shared
' Insert and Update helpers fill a fresh record from arguments and save it under the current
' user's name.
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Query
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALIMAGENS
'''<summary>
''' This is an ActiveRecord class which wraps the EmailEnviadoAnexo table.
'''</summary>
<Serializable()> _
Public Class EmailEnviadoAnexoContabilidade
    Inherits ActiveRecord(Of EmailEnviadoAnexoContabilidade)

#Region ".ctors and Default Settings"


    ''' <summary>
    ''' Builds a record that Save will insert. Schema setup comes first so column lookups work, then
    ''' the column defaults are applied, and MarkNew flags the instance as not yet in the database.
    ''' </summary>
    Public Sub New()

        SetSQLProps()
        InitSetDefaults()
        MarkNew()

    End Sub


    ''' <summary>
    ''' With useDatabaseDefaults True the database defaults are forced onto the columns. With False
    ''' no defaults are applied at all, because this path skips InitSetDefaults. Either way the
    ''' record is marked new.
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
    ''' Loads an existing row by primary key; defaults are set before the load, so any column the
    ''' load fills replaces them.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)

        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)

    End Sub

    ''' <summary>
    ''' Same as the key constructor, but the row is found by matching columnValue in the named
    ''' column, for example Columns.NomeAnexo.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)

        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)

    End Sub

    ''' <summary>
    ''' Can run on every construction because GetTableSchema does its work only while
    ''' IsSchemaInitialized is False.
    ''' </summary>
    Protected Shared Sub SetSQLProps()

        GetTableSchema()

    End Sub

#End Region

#Region "Schema Accessor"

    ''' <summary>
    ''' Lazily builds the schema when BaseSchema is still Nothing, so shared members such as
    ''' CreateQuery and the typed column accessors work before any instance exists.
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
    ''' Defines the ten columns of the table in a fixed order, stores the result in the shared
    ''' BaseSchema and registers it with the SubSonicProviderImagens provider; the body runs only
    ''' while IsSchemaInitialized is False.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If Not IsSchemaInitialized Then
            Dim schemaTable As TableSchema.Table
            'Schema Initialization


            schemaTable = New TableSchema.Table("EmailEnviadoAnexoContabilidade", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            ' Columns are appended in order, and that order is the index used by the typed column
            ' accessors. PK_EmailEnviadoAnexo is added first and sits at 0; DeletedBy is added
            ' tenth and sits at 9. Inserting or reordering a column here shifts every later index.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"

            'columns

            Dim colvarPKEmailEnviadoAnexo As New TableSchema.TableColumn(schemaTable)
            colvarPKEmailEnviadoAnexo.ColumnName = "PK_EmailEnviadoAnexo"
            colvarPKEmailEnviadoAnexo.DataType = DbType.Int32
            colvarPKEmailEnviadoAnexo.MaxLength = 0
            ' The key is marked auto-increment and not nullable, so the database supplies its
            ' value on insert and Insert never sets it.
            colvarPKEmailEnviadoAnexo.AutoIncrement = True
            colvarPKEmailEnviadoAnexo.IsNullable = False
            colvarPKEmailEnviadoAnexo.IsPrimaryKey = True
            colvarPKEmailEnviadoAnexo.IsForeignKey = False
            colvarPKEmailEnviadoAnexo.IsReadOnly = False

            schemaTable.Columns.Add(colvarPKEmailEnviadoAnexo)

            Dim colvarFKEmailEnviado As New TableSchema.TableColumn(schemaTable)
            colvarFKEmailEnviado.ColumnName = "FK_EmailEnviado"
            colvarFKEmailEnviado.DataType = DbType.Int32
            colvarFKEmailEnviado.MaxLength = 0
            colvarFKEmailEnviado.AutoIncrement = False
            ' Nullable in the schema; the FK_EmailEnviado property reports a null as 0, so use
            ' FK_EmailEnviadoHasValue to detect it.
            colvarFKEmailEnviado.IsNullable = True
            colvarFKEmailEnviado.IsPrimaryKey = False
            colvarFKEmailEnviado.IsForeignKey = False
            colvarFKEmailEnviado.IsReadOnly = False

            schemaTable.Columns.Add(colvarFKEmailEnviado)

            Dim colvarNomeAnexo As New TableSchema.TableColumn(schemaTable)
            colvarNomeAnexo.ColumnName = "NomeAnexo"
            colvarNomeAnexo.DataType = DbType.AnsiString
            ' Lengths here describe the columns to SubSonic: 150 characters for NomeAnexo and 250
            ' for each of CreatedBy, ModifiedBy and DeletedBy.
            colvarNomeAnexo.MaxLength = 150
            colvarNomeAnexo.AutoIncrement = False
            colvarNomeAnexo.IsNullable = True
            colvarNomeAnexo.IsPrimaryKey = False
            colvarNomeAnexo.IsForeignKey = False
            colvarNomeAnexo.IsReadOnly = False

            schemaTable.Columns.Add(colvarNomeAnexo)

            Dim colvarFicheiroAnexo As New TableSchema.TableColumn(schemaTable)
            colvarFicheiroAnexo.ColumnName = "FicheiroAnexo"
            colvarFicheiroAnexo.DataType = DbType.Binary
            ' 2147483647 is Int32.MaxValue, so the binary attachment column carries no practical
            ' length cap in the schema.
            colvarFicheiroAnexo.MaxLength = 2147483647
            colvarFicheiroAnexo.AutoIncrement = False
            colvarFicheiroAnexo.IsNullable = True
            colvarFicheiroAnexo.IsPrimaryKey = False
            colvarFicheiroAnexo.IsForeignKey = False
            colvarFicheiroAnexo.IsReadOnly = False

            schemaTable.Columns.Add(colvarFicheiroAnexo)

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

            ' From here on the Schema property returns this table instead of building it again.
            BaseSchema = schemaTable
            ' Add this schema to the provider.
            ' This is needed by the dynamic query engine 
            DataService.Providers("SubSonicProviderImagens").AddSchema("EmailEnviadoAnexoContabilidade", schemaTable)
        End If

    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query bound to this table; reading Schema builds the schema first if
    ''' needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    <XmlAttribute("PK_EmailEnviadoAnexo")> _
    Public Property PK_EmailEnviadoAnexo() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_EmailEnviadoAnexo)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EmailEnviadoAnexo, value)
        End Set
    End Property

    <XmlAttribute("FK_EmailEnviado")> _
    Public Property FK_EmailEnviado() As Integer
        Get
            ' Reads the column as Nullable(Of Integer). Returning Nothing from an Integer property
            ' yields 0, so a null column and a stored 0 look the same here.
            Dim temp = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_EmailEnviado)
            If temp Is Nothing Then
                Return Nothing
            Else
                Return temp
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always writes a real integer, so this setter can never store null; clear the column
            ' through FK_EmailEnviadoHasValue = False.
            SetColumnValue(Columns.FK_EmailEnviado, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether FK_EmailEnviado holds a non-null value. Setting False writes null. Setting
    ''' True writes 0 only when the column is null, so an existing value such as 5 stays 5.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EmailEnviadoHasValue() As Boolean
        Get
            If (GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_EmailEnviado) Is Nothing) Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            Dim bolTemp = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_EmailEnviado)
            If Not (value) Then
                SetColumnValue(Columns.FK_EmailEnviado, Nothing)
            Else
                ' value is already True on this branch, so the test reduces to whether the column
                ' is currently null.
                If (value And bolTemp Is Nothing) Then
                    SetColumnValue(Columns.FK_EmailEnviado, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NomeAnexo")> _
    Public Property NomeAnexo() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeAnexo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeAnexo, value)
        End Set
    End Property

    <XmlAttribute("FicheiroAnexo")> _
    Public Property FicheiroAnexo() As Byte()
        Get
            Return GetColumnValue(Of Byte())(Columns.FicheiroAnexo)
        End Get
        Set(ByVal value As Byte())
            SetColumnValue(Columns.FicheiroAnexo, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn comes back as a fixed sentinel DateTime built here rather than
            ' Nothing. Writing that same value through the setter stores it as a real date, so
            ' only CreatedOnHasValue shows whether the column is actually null.
            Dim temp = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If temp Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return temp
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rule as FK_EmailEnviadoHasValue: False stores null, while True fills a null column with
    ''' the getter's sentinel date and leaves a set date alone. After setting True, the getter's
    ''' result is therefore unchanged.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If (GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing) Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            Dim bolTemp = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not (value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If (value And bolTemp Is Nothing) Then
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

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same null-to-sentinel mapping as CreatedOn; check ModifiedOnHasValue before treating
            ' the value as a real modification time.
            Dim temp = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If temp Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return temp
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears ModifiedOn to null; True only fills a null column with the sentinel date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If (GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing) Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            Dim bolTemp = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not (value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If (value And bolTemp Is Nothing) Then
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

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' Same null-to-sentinel mapping as CreatedOn, so a record whose DeletedOn is null
            ' still returns a date here; DeletedOnHasValue is the test for whether a deletion time
            ' was recorded.
            Dim temp = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If temp Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return temp
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears DeletedOn to null; True only fills a null column with the sentinel date,
    ''' keeping any existing value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If (GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing) Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            Dim bolTemp = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If Not (value) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If (value And bolTemp Is Nothing) Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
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

#End Region

#Region "Schema Item Updaters"
    '''<summary>
    '''Inserts a record.
    '''If you're using an IDisposable pattern - ActiveRecord gives this to you automatically. Just instantiate, use, and discard.
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_EmailEnviado As Integer, ByVal varNomeAnexo As String, ByVal varFicheiroAnexo As Byte(), ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)

        ' The default constructor marks the record new, so Save below inserts it, and the key is
        ' left unset for the database to assign. Because the key and date parameters are not
        ' nullable, every call writes a value into FK_EmailEnviado and all three date columns,
        ' never null.
        Dim item As New EmailEnviadoAnexoContabilidade()

        item.FK_EmailEnviado = varFK_EmailEnviado


        item.NomeAnexo = varNomeAnexo

        item.FicheiroAnexo = varFicheiroAnexo


        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request when an HttpContext exists, and
        ' from the current thread's principal otherwise, so the same call works inside and outside
        ' ASP.NET.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

    '''<summary>
    '''Updates a record, can be used with the Where method for bulk updates.
    '''If you're using an IDisposable pattern - ActiveRecord gives this to you automatically. Just instantiate, use, and discard.
    '''</summary>
    Public Shared Sub Update(ByVal varPK_EmailEnviadoAnexo As Integer, ByVal varFK_EmailEnviado As Integer, ByVal varNomeAnexo As String, ByVal varFicheiroAnexo As Byte(), ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)

        ' Builds a detached record from the arguments instead of loading the row. Every column,
        ' including the attachment bytes, is overwritten with the values passed; there is no
        ' partial update.
        Dim item As New EmailEnviadoAnexoContabilidade()

        item.PK_EmailEnviadoAnexo = varPK_EmailEnviadoAnexo

        item.FK_EmailEnviado = varFK_EmailEnviado

        item.NomeAnexo = varNomeAnexo

        item.FicheiroAnexo = varFicheiroAnexo

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Clearing IsNew makes Save update the row keyed by varPK_EmailEnviadoAnexo rather than
        ' insert a new one; it has to happen before Save.
        item.IsNew = False


        ' Same user lookup as Insert: the request's identity under ASP.NET, and the thread
        ' principal otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub


#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column accessor reads Schema.Columns by position, relying on the order in which
    ''' columns are added in GetTableSchema. Index 0 is the key, 1 is FK_EmailEnviado, 2 is
    ''' NomeAnexo, and so on up to 9 for DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_EmailEnviadoAnexoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EmailEnviadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NomeAnexoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FicheiroAnexoColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used as keys by every property getter and setter. Each string must
    ''' match the ColumnName given in GetTableSchema, or the lookup refers to a column the schema
    ''' does not have.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member; x is the only one
        ''' here, since the column names are all shared.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_EmailEnviadoAnexo As String = "PK_EmailEnviadoAnexo"
        Public Shared FK_EmailEnviado As String = "FK_EmailEnviado"
        Public Shared NomeAnexo As String = "NomeAnexo"
        Public Shared FicheiroAnexo As String = "FicheiroAnexo"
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
