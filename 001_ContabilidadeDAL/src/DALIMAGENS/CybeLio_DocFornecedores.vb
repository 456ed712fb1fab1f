' Maps one row of the dbo table CybeLio_DocFornecedores, reached through the
' SubSonicProviderImagens provider, onto a SubSonic active record with nine columns. These are an
' auto-increment integer key, a nullable integer reference, a binary document, two 255-character
' texts, and four created/modified audit fields. Every constructor and the shared Schema property
' run SetSQLProps first, so the shared table definition is built and registered with the provider
' once, before any column is read or written. Typed properties read and write values by the names
' in the Columns structure, turning database nulls into 0 or 1 January 1900, and the companion
' HasValue flags expose or set the real nulls. Shared Insert and Update build a record from their
' arguments and save it under the current web user name, or the thread user name when there is no
' web request.
Option Strict Off
Option Explicit On
Imports System
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports SubSonic
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.Activation
Imports System.Web

Namespace DALIMAGENS
  '''<summary>
  ''' This is an ActiveRecord class which wraps the CybeLio_DocFornecedores table.
  '''</summary>
  <Serializable()> _
  Public Class CybeLio_DocFornecedores
    Inherits ActiveRecord(Of CybeLio_DocFornecedores)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds a blank record: the schema is ensured, the class defaults are applied, and the record
    ''' is marked new so that a later Save inserts a row.
    ''' </summary>
    Public Sub New()
      SetSQLProps()
      InitSetDefaults()
      MarkNew()
    End Sub

    ''' <summary>
    ''' Passing False applies no defaults at all. Passing True calls ForceDefaults instead of the
    ''' SetDefaults route the parameterless constructor takes. Either way, the record is marked new.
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
    ''' Loads an existing row by primary key. Defaults are set before LoadByKey so the loaded values
    ''' replace them, and the record is not marked new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching one column, for example ("NomeFicheiro", "fatura.pdf"), so columnName
    ''' must be one of the names in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Single entry point that both the constructors and Schema go through to make sure the table
    ''' definition exists before use.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
      GetTableSchema()
    End Sub

#End Region

#Region ".ctors"

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema lazily when BaseSchema is still Nothing, so CreateQuery and the typed
    ''' column properties work before any instance has been created.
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
      ' Skips the whole build once the schema is initialized, so columns are never added twice and
      ' the provider registration is not repeated.
      If Not IsSchemaInitialized Then
        'Schema declaration
        Dim tblSchema As TableSchema.Table = New TableSchema.Table("CybeLio_DocFornecedores", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
        ' The nine columns are added in a fixed order, and the typed column properties read them
        ' back by position 0 to 8, so inserting or reordering a column here shifts those indexes.
        tblSchema.Columns = New TableSchema.TableColumnCollection()
        tblSchema.SchemaName = "dbo"
        'columns
        Dim colvarPKDocFornecedores As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarPKDocFornecedores.ColumnName = "PK_DocFornecedores"
        colvarPKDocFornecedores.DataType = DbType.Int32
        colvarPKDocFornecedores.MaxLength = 0
        ' The database generates this value on insert: Insert never sets it, while Update assigns
        ' it to pick the target row.
        colvarPKDocFornecedores.AutoIncrement = True
        colvarPKDocFornecedores.IsNullable = False
        colvarPKDocFornecedores.IsPrimaryKey = True
        colvarPKDocFornecedores.IsForeignKey = False
        colvarPKDocFornecedores.IsReadOnly = False
        tblSchema.Columns.Add(colvarPKDocFornecedores)

        Dim colvarFKFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarFKFornecedor.ColumnName = "FK_Fornecedor"
        colvarFKFornecedor.DataType = DbType.Int32
        colvarFKFornecedor.MaxLength = 0
        colvarFKFornecedor.AutoIncrement = False
        ' Stored as null when absent; the FK_Fornecedor getter reports such a null as 0.
        colvarFKFornecedor.IsNullable = True
        colvarFKFornecedor.IsPrimaryKey = False
        colvarFKFornecedor.IsForeignKey = False
        colvarFKFornecedor.IsReadOnly = False
        tblSchema.Columns.Add(colvarFKFornecedor)

        Dim colvarDocumento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarDocumento.ColumnName = "Documento"
        colvarDocumento.DataType = DbType.Binary
        ' Integer.MaxValue marks the binary document as having no practical length limit.
        colvarDocumento.MaxLength = Integer.MaxValue
        colvarDocumento.AutoIncrement = False
        colvarDocumento.IsNullable = True
        colvarDocumento.IsPrimaryKey = False
        colvarDocumento.IsForeignKey = False
        colvarDocumento.IsReadOnly = False
        tblSchema.Columns.Add(colvarDocumento)

        Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarNomeFicheiro.ColumnName = "NomeFicheiro"
        ' AnsiString is non-Unicode text, limited here to 255 characters, the same limit as
        ' Descricao.
        colvarNomeFicheiro.DataType = DbType.AnsiString
        colvarNomeFicheiro.MaxLength = 255
        colvarNomeFicheiro.AutoIncrement = False
        colvarNomeFicheiro.IsNullable = True
        colvarNomeFicheiro.IsPrimaryKey = False
        colvarNomeFicheiro.IsForeignKey = False
        colvarNomeFicheiro.IsReadOnly = False
        tblSchema.Columns.Add(colvarNomeFicheiro)

        Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarDescricao.ColumnName = "Descricao"
        colvarDescricao.DataType = DbType.AnsiString
        colvarDescricao.MaxLength = 255
        colvarDescricao.AutoIncrement = False
        colvarDescricao.IsNullable = True
        colvarDescricao.IsPrimaryKey = False
        colvarDescricao.IsForeignKey = False
        colvarDescricao.IsReadOnly = False
        tblSchema.Columns.Add(colvarDescricao)

        Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarCreatedOn.ColumnName = "CreatedOn"
        colvarCreatedOn.DataType = DbType.DateTime
        colvarCreatedOn.MaxLength = 0
        colvarCreatedOn.AutoIncrement = False
        ' Nullable, and so are ModifiedOn and the two user-name columns; the date getters
        ' substitute 1 January 1900 for null.
        colvarCreatedOn.IsNullable = True
        colvarCreatedOn.IsPrimaryKey = False
        colvarCreatedOn.IsForeignKey = False
        colvarCreatedOn.IsReadOnly = False
        tblSchema.Columns.Add(colvarCreatedOn)

        Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
        colvarCreatedBy.ColumnName = "CreatedBy"
        colvarCreatedBy.DataType = DbType.AnsiString
        ' User names longer than 50 characters do not fit this column or ModifiedBy.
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

        ' BaseSchema is assigned before registration, so later Schema calls return this same table
        ' instance instead of rebuilding it.
        BaseSchema = tblSchema
        'add this schema to the provider
        'so we can query it later
        DataService.Providers("SubSonicProviderImagens").AddSchema("CybeLio_DocFornecedores", tblSchema)
      End If
    End Sub

#End Region

#Region "Query Accessor"

    ''' <summary>
    ''' Returns a query bound to this table; going through Schema ensures the definition exists even
    ''' if no record was ever created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
      Return New Query(Schema)
    End Function

#End Region

#Region "Properties"

    <XmlAttribute("PK_DocFornecedores")> _
    Public Property PK_DocFornecedores() As Integer
      Get
        ' The key column is not nullable, so it is read directly with no null substitution.
        Return GetColumnValue(Of Integer)(Columns.PK_DocFornecedores)
      End Get
      Set(ByVal value As Integer)
        SetColumnValue(Columns.PK_DocFornecedores, value)
      End Set
    End Property

    <XmlAttribute("FK_Fornecedor")> _
    Public Property FK_Fornecedor() As Integer
      Get
        ' A null reference reads as 0, so a stored 0 and a null look the same here;
        ' FK_FornecedorHasValue tells them apart.
        Dim resultValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Fornecedor)
        If Not resultValue.HasValue Then
          Return 0
        Else
          Return DirectCast(resultValue.Value, Integer)
        End If
      End Get
      Set(ByVal value As Integer)
        SetColumnValue(Columns.FK_Fornecedor, value)
      End Set
    End Property

    ''' <summary>
    ''' Excluded from XML. Reading it returns whether FK_Fornecedor is non-null. Setting False
    ''' stores null. Setting True stores 0 only when the column is currently null, so an existing
    ''' value such as 17 stays 17.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FornecedorHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Fornecedor).HasValue Then
          Return True
        Else
          Return False
        End If
      End Get
      Set(ByVal value As Boolean)
        Dim resultValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Fornecedor)
        If Not value Then
          SetColumnValue(Columns.FK_Fornecedor, Nothing)
        ElseIf value And Not resultValue.HasValue Then
          SetColumnValue(Columns.FK_Fornecedor, CType(0, Integer))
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
        ' Null is reported as 1 January 1900, so callers must check CreatedOnHasValue rather than
        ' compare against that date to detect a missing value.
        Dim resultValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
        If Not resultValue.HasValue Then
          Return New DateTime(1900, 1, 1)
        Else
          Return DirectCast(resultValue.Value, Date)
        End If
      End Get
      Set(ByVal value As Date)
        SetColumnValue(Columns.CreatedOn, value)
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as FK_FornecedorHasValue. Setting True on a null CreatedOn stores 1 January
    ''' 1900, which is the value the getter already showed.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue Then
          Return True
        Else
          Return False
        End If
      End Get
      Set(ByVal value As Boolean)
        Dim resultValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
        If Not value Then
          SetColumnValue(Columns.CreatedOn, Nothing)
        ElseIf value And Not resultValue.HasValue Then
          SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), Date))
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
        ' Uses the same 1 January 1900 substitution as CreatedOn; ModifiedOnHasValue distinguishes
        ' a real null.
        Dim resultValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
        If Not resultValue.HasValue Then
          Return New DateTime(1900, 1, 1)
        Else
          Return DirectCast(resultValue.Value, Date)
        End If
      End Get
      Set(ByVal value As Date)
        SetColumnValue(Columns.ModifiedOn, value)
      End Set
    End Property

    ''' <summary>
    ''' Setting False clears ModifiedOn to null. Setting True fills it with 1 January 1900 only when
    ''' it is empty.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue Then
          Return True
        Else
          Return False
        End If
      End Get
      Set(ByVal value As Boolean)
        Dim resultValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
        If Not value Then
          SetColumnValue(Columns.ModifiedOn, Nothing)
        ElseIf value And Not resultValue.HasValue Then
          SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), Date))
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

#Region "Insert"

    ''' <summary>
    ''' Inserts a new row from every column except the key. The dates are non-nullable Date
    ''' parameters, so null dates cannot be stored this way, and a varFK_Fornecedor of 0 is saved as
    ''' 0, not null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Fornecedor As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
      Dim item As New CybeLio_DocFornecedores()

      item.FK_Fornecedor = varFK_Fornecedor
      item.Documento = varDocumento
      item.NomeFicheiro = varNomeFicheiro
      item.Descricao = varDescricao
      item.CreatedOn = varCreatedOn
      item.CreatedBy = varCreatedBy
      item.ModifiedOn = varModifiedOn
      item.ModifiedBy = varModifiedBy
      ' Inside a web request, the signed-in web user's name is passed to Save; otherwise the name
      ' comes from the current thread principal.
      If HttpContext.Current IsNot Nothing Then
        item.Save(HttpContext.Current.User.Identity.Name)
      Else
        item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
      End If
    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Writes every column of the row with the given key straight from the arguments, without
    ''' loading it first. This includes CreatedOn and CreatedBy, so callers must pass the original
    ''' values to keep them.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_DocFornecedores As Integer, ByVal varFK_Fornecedor As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
      Dim item As New CybeLio_DocFornecedores()

      item.PK_DocFornecedores = varPK_DocFornecedores
      item.FK_Fornecedor = varFK_Fornecedor
      item.Documento = varDocumento
      item.NomeFicheiro = varNomeFicheiro
      item.Descricao = varDescricao
      item.CreatedOn = varCreatedOn
      item.CreatedBy = varCreatedBy
      item.ModifiedOn = varModifiedOn
      item.ModifiedBy = varModifiedBy
      ' The parameterless constructor marked the record new; clearing that flag makes Save update
      ' the row identified by varPK_DocFornecedores instead of inserting a fresh one.
      item.IsNew = False
      If HttpContext.Current IsNot Nothing Then
        item.Save(HttpContext.Current.User.Identity.Name)
      Else
        item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
      End If
    End Sub

#End Region

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column property returns the column at the position it was added in
    ''' GetTableSchema, here position 0 for the key.
    ''' </summary>
    Public Shared ReadOnly Property PK_DocFornecedoresColumn() As TableSchema.TableColumn
      Get
        Return Schema.Columns(0)
      End Get
    End Property

    Public Shared ReadOnly Property FK_FornecedorColumn() As TableSchema.TableColumn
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
        ' Position 8, the last of the nine columns added.
        Return Schema.Columns(8)
      End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Holds the column names used by every property getter and setter and by LoadByParam callers;
    ''' a name here must match the ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns

      ''' <summary>
      ''' A Visual Basic structure must declare at least one instance member; this field exists only
      ''' to satisfy that rule.
      ''' </summary>
      Dim x As Integer

      Public Shared PK_DocFornecedores As String = "PK_DocFornecedores"
      Public Shared FK_Fornecedor As String = "FK_Fornecedor"
      Public Shared Documento As String = "Documento"
      Public Shared NomeFicheiro As String = "NomeFicheiro"
      Public Shared Descricao As String = "Descricao"
      Public Shared CreatedOn As String = "CreatedOn"
      Public Shared CreatedBy As String = "CreatedBy"
      Public Shared ModifiedOn As String = "ModifiedOn"
      Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

  End Class
End Namespace
