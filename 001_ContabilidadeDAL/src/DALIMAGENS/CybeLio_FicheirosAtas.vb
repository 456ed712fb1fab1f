' Maps one row of the dbo.CybeLio_FicheirosAtas table, which holds a binary file with a name,
' description, number and audit columns, onto a SubSonic ActiveRecord. Column metadata is built
' once into a shared schema and registered with the "SubSonicProviderImagens" provider. Every
' constructor and the static Schema and CreateQuery members go through SetSQLProps first, so the
' schema exists before any defaults, loading or query runs. Typed properties read and write
' through GetColumnValue and SetColumnValue using the names in the Columns structure. The static
' Insert and Update helpers fill a fresh instance and call Save with the current user name.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports SubSonic.Utilities
Imports SubSonic.Query
Imports System.Web
Imports System.Threading
Imports System.Xml.Serialization

Namespace DALIMAGENS
'''<summary>
''' Classe CybeLio_FicheirosAtas representa a tabela CybeLio_FicheirosAtas na base de dados
'''</summary>
<Serializable> _
Public Class CybeLio_FicheirosAtas
    Inherits ActiveRecord(Of CybeLio_FicheirosAtas)


#Region ".ctors and Default Settings"


    ''' <summary>
    ''' Builds a new unsaved record with code-side defaults. The schema is set first because
    ''' SetDefaults and MarkNew work on its columns.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()

    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is False, neither SetDefaults nor ForceDefaults runs, so columns
    ''' start empty. The record is still marked new.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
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
    ''' Applies defaults and then loads the row whose primary key equals keyID, so loaded values
    ''' replace the defaults.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching a single column/value pair. columnName should be one of the names in
    ''' the Columns structure.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub


#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Lazily builds the schema on first access, so static callers such as CreateQuery and the
    ''' *Column accessors work before any instance exists.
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

        ' The guard makes construction run once per type. Later calls reuse BaseSchema and do not
        ' register the table with the provider again.
        If Not IsSchemaInitialized Then
            '//Specify the Provider in the TableSchema Table
            Dim _Schema As TableSchema.Table = New TableSchema.Table("CybeLio_FicheirosAtas", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            _Schema.Columns = New TableSchema.TableColumnCollection()
            _Schema.SchemaName = "dbo"
            '//Columns

            Dim colvarPK_FicheirosAtas As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarPK_FicheirosAtas.ColumnName = "PK_FicheirosAtas"
            colvarPK_FicheirosAtas.DataType = DbType.Int32
            colvarPK_FicheirosAtas.MaxLength = 0
            ' The key is generated by the database on insert, which is why Insert never assigns
            ' PK_FicheirosAtas.
            colvarPK_FicheirosAtas.AutoIncrement = True
            colvarPK_FicheirosAtas.IsNullable = False
            colvarPK_FicheirosAtas.IsPrimaryKey = True
            colvarPK_FicheirosAtas.IsForeignKey = False
            colvarPK_FicheirosAtas.IsReadOnly = False
            _Schema.Columns.Add(colvarPK_FicheirosAtas)

            Dim colvarFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarFicheiro.ColumnName = "Ficheiro"
            colvarFicheiro.DataType = DbType.Binary
            ' Integer.MaxValue marks the file content as an unbounded binary column, so no length
            ' limit applies to the stored bytes.
            colvarFicheiro.MaxLength = Integer.MaxValue
            colvarFicheiro.AutoIncrement = False
            colvarFicheiro.IsNullable = True
            colvarFicheiro.IsPrimaryKey = False
            colvarFicheiro.IsForeignKey = False
            colvarFicheiro.IsReadOnly = False
            _Schema.Columns.Add(colvarFicheiro)

            Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarNome.ColumnName = "Nome"
            colvarNome.DataType = DbType.AnsiString
            colvarNome.MaxLength = 255
            colvarNome.AutoIncrement = False
            colvarNome.IsNullable = True
            colvarNome.IsPrimaryKey = False
            colvarNome.IsForeignKey = False
            colvarNome.IsReadOnly = False
            _Schema.Columns.Add(colvarNome)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            _Schema.Columns.Add(colvarDescricao)

            Dim colvarNumero As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarNumero.ColumnName = "Numero"
            colvarNumero.DataType = DbType.Int32
            colvarNumero.MaxLength = 0
            colvarNumero.AutoIncrement = False
            colvarNumero.IsNullable = True
            colvarNumero.IsPrimaryKey = False
            colvarNumero.IsForeignKey = False
            colvarNumero.IsReadOnly = False
            _Schema.Columns.Add(colvarNumero)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            _Schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            _Schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            _Schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            _Schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            _Schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_Schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            _Schema.Columns.Add(colvarDeletedBy)

            ' BaseSchema is assigned before the provider registration, so a later
            ' IsSchemaInitialized check sees the finished table.
            BaseSchema = _Schema
            '//Add this schema to the provider
            '//so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("CybeLio_FicheirosAtas", _Schema)
        End If
    End Sub


    ''' <summary>
    ''' Returns a query bound to this table's schema and its provider.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region


#Region "Props"

    <XmlAttribute("PK_FicheirosAtas")> _
    Public Property PK_FicheirosAtas As System.Int32
        Get
            Return GetColumnValue(Of System.Int32)(Columns.PK_FicheirosAtas)
        End Get
        Set(value As System.Int32)
            SetColumnValue(Columns.PK_FicheirosAtas, value)
        End Set
    End Property

    <XmlAttribute("Ficheiro")> _
    Public Property Ficheiro As System.Byte()
        Get
            Return GetColumnValue(Of System.Byte())(Columns.Ficheiro)
        End Get
        Set(value As System.Byte())
            SetColumnValue(Columns.Ficheiro, value)
        End Set
    End Property

    <XmlAttribute("Nome")> _
    Public Property Nome As System.String
        Get
            Return GetColumnValue(Of System.String)(Columns.Nome)
        End Get
        Set(value As System.String)
            SetColumnValue(Columns.Nome, value)
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao As System.String
        Get
            Return GetColumnValue(Of System.String)(Columns.Descricao)
        End Get
        Set(value As System.String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("Numero")> _
    Public Property Numero As System.Int32
        Get
            ' A database NULL comes back as Nothing, and the getter turns it into 0. Callers
            ' cannot tell NULL from a stored zero here and should check NumeroHasValue.
            Dim result = GetColumnValue(Of System.Int32?)(Columns.Numero)
            Return If(result Is Nothing, 0, result)
        End Get
        Set(value As System.Int32)
            SetColumnValue(Columns.Numero, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property NumeroHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of System.Int32?)(Columns.Numero) Is Nothing, False, True)
        End Get
        Set(value As Boolean)
            ' Setting False writes NULL. Setting True writes 0 only when the column is currently
            ' NULL, so an existing number such as 7 stays 7.
            Dim x = GetColumnValue(Of System.Int32?)(Columns.Numero)
            If Not (value) Then
                SetColumnValue(Columns.Numero, Nothing)
            ElseIf value And x Is Nothing Then
                SetColumnValue(Columns.Numero, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            ' A NULL date is reported as 1 January 1900 instead of throwing. Use CreatedOnHasValue
            ' to tell a real date from this placeholder.
            Return If(result, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(value As Boolean)
            ' False clears the date to NULL. True fills the 1900-01-01 placeholder only when the
            ' column is NULL and keeps any existing date.
            Dim dteb As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And dteb Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
            Set(value as String)
            SetColumnValue(Columns.CreatedBy, value)
            End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            ' Same NULL handling as CreatedOn: a missing modification date reads as 1900-01-01.
            Return If(result, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(value As Boolean)
            ' False writes NULL. True writes 1900-01-01 only when no date is stored.
            Dim dteb As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And dteb Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
            Set(value as String)
            SetColumnValue(Columns.ModifiedBy, value)
            End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            ' A NULL deletion date reads as 1900-01-01, so checking DeletedOnHasValue is the
            ' reliable way to see whether a deletion date was recorded.
            Return If(result, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing, False, True)
        End Get
        Set(value As Boolean)
            ' False clears the deletion date. True sets the 1900-01-01 placeholder only if the
            ' column is currently NULL.
            Dim dteb As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value = True And dteb Is Nothing Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
            Set(value as String)
            SetColumnValue(Columns.DeletedBy, value)
            End Set
    End Property


#End Region

#Region "Inserir"

    ''' <summary>
    ''' Every parameter is a non-nullable value or a reference assigned as given, so Numero and the
    ''' three dates are always written as values, never NULL. A caller passing the default DateTime
    ''' stores that date, not NULL.
    ''' </summary>
    Public Shared Sub Insert(varFicheiro As Byte(), varNome As String, varDescricao As String, varNumero As Int32, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New CybeLio_FicheirosAtas()
        item.Ficheiro = varFicheiro
        item.Nome = varNome
        item.Descricao = varDescricao
        item.Numero = varNumero
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Inside a web request, the authenticated request user is passed to Save. Outside one,
        ' such as in a service or background thread, the thread's principal is used instead.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Builds a detached instance instead of loading the row, so every column is overwritten with
    ''' the arguments, including Ficheiro. Passing Nothing for the bytes replaces the stored file
    ''' rather than keeping it.
    ''' </summary>
    Public Shared Sub Update(varPK_FicheirosAtas As Int32, varFicheiro As Byte(), varNome As String, varDescricao As String, varNumero As Int32, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New CybeLio_FicheirosAtas()
        item.PK_FicheirosAtas = varPK_FicheirosAtas
        item.Ficheiro = varFicheiro
        item.Nome = varNome
        item.Descricao = varDescricao
        item.Numero = varNumero
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clearing IsNew makes Save issue an UPDATE keyed on varPK_FicheirosAtas instead of an
        ' INSERT. Without this line the row would be duplicated.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region

#Region "Presistent Schema"

    ''' <summary>
    ''' These accessors index columns by position. The indexes 0 to 10 depend on the Add order in
    ''' GetTableSchema, so reordering that method breaks them.
    ''' </summary>
    Public Shared ReadOnly Property PK_FicheirosAtasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FicheiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroColumn() As TableSchema.TableColumn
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
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property


#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Holds the column names as shared strings, so property code and callers can avoid typing the
    ''' literals.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and its shared
        ''' fields alone do not count.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_FicheirosAtas As String = "PK_FicheirosAtas", Ficheiro As String = "Ficheiro", Nome As String = "Nome", Descricao As String = "Descricao", Numero As String = "Numero", CreatedOn As String = "CreatedOn", CreatedBy As String = "CreatedBy", ModifiedOn As String = "ModifiedOn", ModifiedBy As String = "ModifiedBy", DeletedOn As String = "DeletedOn", DeletedBy As String = "DeletedBy"

    End Structure


#End Region

End Class
End Namespace
