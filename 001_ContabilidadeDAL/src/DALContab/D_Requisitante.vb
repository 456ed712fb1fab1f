' Maps one row of the D_Requisitante table, reached through the SubSonicProviderContabilidade
' provider, to an object whose properties read and write column values through the ActiveRecord
' base class. Every constructor first makes sure the table schema is built and registered with the
' provider. It then either applies defaults and marks the record new, or loads an existing row by
' key or by a column value. Typed properties turn NULL columns into fixed placeholder values, and
' companion HasValue properties report or set NULL. Shared Insert and Update routines fill a
' record and save it in one call, passing the current user's name to Save.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_Requisitante table.
''' </summary>
<Serializable()> _
Public Class D_Requisitante
    Inherits ActiveRecord(Of D_Requisitante)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds a blank record for inserting: SetDefaults supplies the column defaults, and MarkNew
    ''' makes a later Save insert a row rather than update one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults False, neither SetDefaults nor ForceDefaults runs, so the columns
    ''' start unset. With True, the base class's ForceDefaults is used in place of SetDefaults.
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
    ''' Loads the row whose primary key PK_Requisitante equals keyID. SetSQLProps must run first, so
    ''' that the schema naming the key column exists before LoadByKey uses it.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column. Pass a name from the Columns structure, for example
    ''' Columns.CodigoInterno, so that it matches a ColumnName declared in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Runs at the start of every constructor and from Schema. The IsSchemaInitialized check in
    ''' GetTableSchema makes repeat calls do nothing.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first use, so shared members such as CreateQuery and the typed column
    ''' properties work even before any instance has been constructed.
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
    ''' Builds the schema once per type. The order of the Columns.Add calls fixes the positions read
    ''' by the typed column properties: PK_Requisitante is 0 and CodigoInterno is 10. A new or moved
    ''' column must have its index changed there as well.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_Requisitante", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPKRequisitante As New TableSchema.TableColumn(schemaTable)
            colvarPKRequisitante.ColumnName = "PK_Requisitante"
            colvarPKRequisitante.DataType = DbType.Int32
            colvarPKRequisitante.MaxLength = 0
            ' This is an identity column, and the database assigns its value on insert. That is
            ' why Insert never sets PK_Requisitante, while Update sets it to pick the row.
            colvarPKRequisitante.AutoIncrement = True
            colvarPKRequisitante.IsNullable = False
            colvarPKRequisitante.IsPrimaryKey = True
            colvarPKRequisitante.IsForeignKey = False
            colvarPKRequisitante.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKRequisitante)

            Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            ' Every column after the key is nullable. That is why the non-string properties below
            ' each come with a HasValue companion.
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEscola)

            Dim colvarTipoRequisitante As New TableSchema.TableColumn(schemaTable)
            colvarTipoRequisitante.ColumnName = "TipoRequisitante"
            colvarTipoRequisitante.DataType = DbType.AnsiString
            ' The AnsiString widths are 100 here, 255 for NomeRequisitante and 50 for CreatedBy,
            ' ModifiedBy and CodigoInterno. The string properties in this class pass values
            ' through unchanged and do not shorten them to fit.
            colvarTipoRequisitante.MaxLength = 100
            colvarTipoRequisitante.AutoIncrement = False
            colvarTipoRequisitante.IsNullable = True
            colvarTipoRequisitante.IsPrimaryKey = False
            colvarTipoRequisitante.IsForeignKey = False
            colvarTipoRequisitante.IsReadOnly = False
            schemaTable.Columns.Add(colvarTipoRequisitante)

            Dim colvarNomeRequisitante As New TableSchema.TableColumn(schemaTable)
            colvarNomeRequisitante.ColumnName = "NomeRequisitante"
            colvarNomeRequisitante.DataType = DbType.AnsiString
            colvarNomeRequisitante.MaxLength = 255
            colvarNomeRequisitante.AutoIncrement = False
            colvarNomeRequisitante.IsNullable = True
            colvarNomeRequisitante.IsPrimaryKey = False
            colvarNomeRequisitante.IsForeignKey = False
            colvarNomeRequisitante.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeRequisitante)

            Dim colvarRequisitanteAtivo As New TableSchema.TableColumn(schemaTable)
            colvarRequisitanteAtivo.ColumnName = "RequisitanteAtivo"
            colvarRequisitanteAtivo.DataType = DbType.Boolean
            colvarRequisitanteAtivo.MaxLength = 0
            colvarRequisitanteAtivo.AutoIncrement = False
            colvarRequisitanteAtivo.IsNullable = True
            colvarRequisitanteAtivo.IsPrimaryKey = False
            colvarRequisitanteAtivo.IsForeignKey = False
            colvarRequisitanteAtivo.IsReadOnly = False
            schemaTable.Columns.Add(colvarRequisitanteAtivo)

            Dim colvarFKUtilizador As New TableSchema.TableColumn(schemaTable)
            colvarFKUtilizador.ColumnName = "FK_Utilizador"
            colvarFKUtilizador.DataType = DbType.Int32
            colvarFKUtilizador.MaxLength = 0
            colvarFKUtilizador.AutoIncrement = False
            colvarFKUtilizador.IsNullable = True
            colvarFKUtilizador.IsPrimaryKey = False
            colvarFKUtilizador.IsForeignKey = False
            colvarFKUtilizador.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKUtilizador)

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

            Dim colvarCodigoInterno As New TableSchema.TableColumn(schemaTable)
            colvarCodigoInterno.ColumnName = "CodigoInterno"
            colvarCodigoInterno.DataType = DbType.AnsiString
            colvarCodigoInterno.MaxLength = 50
            colvarCodigoInterno.AutoIncrement = False
            colvarCodigoInterno.IsNullable = True
            colvarCodigoInterno.IsPrimaryKey = False
            colvarCodigoInterno.IsForeignKey = False
            colvarCodigoInterno.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoInterno)

            ' BaseSchema is set before the provider registration. From now on Schema returns it
            ' directly, and later SetSQLProps calls find the schema initialized and skip this
            ' build.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Requisitante", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Touching Schema ensures the schema exists before the Query is built on it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' Set directly only in Update, where the key value decides which row Save changes.
    ''' </summary>
    <XmlAttribute("PK_Requisitante")> _
    Public Property PK_Requisitante() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Requisitante)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Requisitante, value)
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A NULL column reads as 0, the same as a stored 0. Use FK_EscolaHasValue to tell the
            ' two apart.
            Dim tempResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not tempResult.HasValue Then
                Return 0
            Else
                Return tempResult.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True writes the placeholder 0 only when the
            ' column is NULL and leaves an existing value alone: a stored 7 stays 7, while NULL
            ' becomes 0.
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And hasValue Is Nothing Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoRequisitante")> _
    Public Property TipoRequisitante() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoRequisitante)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoRequisitante, value)
        End Set
    End Property

    <XmlAttribute("NomeRequisitante")> _
    Public Property NomeRequisitante() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeRequisitante)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeRequisitante, value)
        End Set
    End Property

    <XmlAttribute("RequisitanteAtivo")> _
    Public Property RequisitanteAtivo() As Boolean
        Get
            ' A NULL column reads as False, the same as a stored False. RequisitanteAtivoHasValue
            ' tells the two apart.
            Dim tempResult As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RequisitanteAtivo)
            If Not tempResult.HasValue Then
                Return False
            Else
                Return tempResult.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RequisitanteAtivo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RequisitanteAtivoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.RequisitanteAtivo) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as FK_EscolaHasValue, with False as the placeholder written when True is
            ' set on a NULL column.
            Dim hasValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RequisitanteAtivo)
            If Not value Then
                SetColumnValue(Columns.RequisitanteAtivo, Nothing)
            ElseIf value And hasValue Is Nothing Then
                SetColumnValue(Columns.RequisitanteAtivo, False)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Utilizador")> _
    Public Property FK_Utilizador() As Integer
        Get
            ' A NULL column reads as 0. FK_UtilizadorHasValue distinguishes NULL from a stored 0.
            Dim tempResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador)
            If Not tempResult.HasValue Then
                Return 0
            Else
                Return tempResult.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Utilizador, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_UtilizadorHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True on a NULL column writes 0, and an existing
            ' value is kept.
            Dim hasValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador)
            If Not value Then
                SetColumnValue(Columns.FK_Utilizador, Nothing)
            ElseIf value And hasValue Is Nothing Then
                SetColumnValue(Columns.FK_Utilizador, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim returnValue As DateTime
            ' A NULL column reads as 1 January 1900. A stored date of 1 January 1900 looks the
            ' same, so only CreatedOnHasValue can tell them apart.
            Dim tempResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not tempResult.HasValue Then
                returnValue = New DateTime(1900, 1, 1)
            Else
                returnValue = tempResult.Value
            End If
            Return returnValue
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a NULL column writes the same 1 January 1900 placeholder that the
            ' getter returns for NULL. Setting False clears the column to NULL.
            Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And hasValue Is Nothing Then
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
    Public Property ModifiedOn() As DateTime
        Get
            Dim returnValue As DateTime
            ' Same rule as CreatedOn: a NULL column reads as 1 January 1900.
            Dim tempResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not tempResult.HasValue Then
                returnValue = New DateTime(1900, 1, 1)
            Else
                returnValue = tempResult.Value
            End If
            Return returnValue
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True on a NULL column writes 1 January 1900, and
            ' an existing date is kept.
            Dim hasValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And hasValue Is Nothing Then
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

    <XmlAttribute("CodigoInterno")> _
    Public Property CodigoInterno() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoInterno)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoInterno, value)
        End Set
    End Property

#End Region

#Region "Ancestors"

#End Region

#Region "Descendants"

#End Region
    '''<summary>
    '''Inserts a new row in the database.
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varTipoRequisitante As String, ByVal varNomeRequisitante As String, ByVal varRequisitanteAtivo As Boolean, ByVal varFK_Utilizador As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varCodigoInterno As String)
        ' All parameters are non-nullable, so every nullable column gets a value. For example,
        ' passing 0 for varFK_Escola stores 0, not NULL. To store NULL, build a record and set its
        ' HasValue properties to False before saving.
        Dim item As New D_Requisitante()

        item.FK_Escola = varFK_Escola

        item.TipoRequisitante = varTipoRequisitante

        item.NomeRequisitante = varNomeRequisitante

        item.RequisitanteAtivo = varRequisitanteAtivo

        item.FK_Utilizador = varFK_Utilizador

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.CodigoInterno = varCodigoInterno
        ' The user name passed to Save comes from the web request when one is active. Otherwise it
        ' comes from the current thread's principal, so this also runs outside a web context.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    '''Updates a record, can be used with the Find method and such
    '''</summary>
    Public Shared Sub Update(ByVal varPK_Requisitante As Integer, ByVal varFK_Escola As Integer, ByVal varTipoRequisitante As String, ByVal varNomeRequisitante As String, ByVal varRequisitanteAtivo As Boolean, ByVal varFK_Utilizador As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varCodigoInterno As String)
        ' A fresh object is filled rather than the existing row being loaded. Every column
        ' therefore takes the passed value, including the CreatedOn and CreatedBy audit columns,
        ' and nullable columns cannot be set to NULL through this routine.
        Dim item As New D_Requisitante()

        item.PK_Requisitante = varPK_Requisitante

        item.FK_Escola = varFK_Escola

        item.TipoRequisitante = varTipoRequisitante

        item.NomeRequisitante = varNomeRequisitante

        item.RequisitanteAtivo = varRequisitanteAtivo

        item.FK_Utilizador = varFK_Utilizador

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.CodigoInterno = varCodigoInterno

        ' The parameterless constructor marked the record new. Clearing IsNew makes Save update
        ' the row with this key instead of inserting a new one.
        item.IsNew = False
        ' The user name comes from the same source as in Insert: the web request if present, else
        ' the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_RequisitanteColumn() As TableSchema.TableColumn
        Get
            ' Indexes 0 to 10 follow the Columns.Add order in GetTableSchema. Going through Schema
            ' builds the schema first if needed.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoRequisitanteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeRequisitanteColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property RequisitanteAtivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property FK_UtilizadorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoInternoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as strings for GetColumnValue, SetColumnValue and LoadByParam. Each
    ''' must equal a ColumnName declared in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, and this field
        ''' supplies it. The column names themselves are Shared.
        ''' </summary>
        Public x As Int32
        Public Shared PK_Requisitante As String = "PK_Requisitante"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared TipoRequisitante As String = "TipoRequisitante"
        Public Shared NomeRequisitante As String = "NomeRequisitante"
        Public Shared RequisitanteAtivo As String = "RequisitanteAtivo"
        Public Shared FK_Utilizador As String = "FK_Utilizador"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared CodigoInterno As String = "CodigoInterno"
    End Structure

#End Region
End Class
End Namespace
