' Maps one database table, read through the SubSonicProviderContabilidade provider, to an
' active-record object with one typed property per column. A shared schema is built once on first
' use and registered with the provider. Every constructor, Schema and CreateQuery go through that
' schema before any column is read or written. Each property reads and writes its column by the
' name held in Columns. Nullable columns also get a HasValue property, because the plain getter
' returns 0, False or a fixed date for null. The shared Insert and Update methods build an object
' from their arguments and save it under the current user's name.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports SubSonic.Utilities
Imports System
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_ClassificacaoEcAnoEc table.
''' </summary>
<Serializable()> _
Public Class D_ClassificacaoEcAnoEc
    Inherits ActiveRecord(Of D_ClassificacaoEcAnoEc)

    ''' <summary>
    ''' Creates an unsaved row in three steps: ensure the schema, apply the class's default values,
    ''' then call MarkNew so that a later Save inserts the row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it forces
    ''' the database defaults in instead; with False the row starts with no defaults applied at all.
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
    ''' Loads the row whose primary key equals keyID, once the schema and the default values have
    ''' been set up.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row found by matching one column, named as in Columns, against columnValue.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the shared schema exists before any column is
    ''' touched.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema on demand while BaseSchema is still empty. This lets shared callers such
    ''' as CreateQuery and the column properties work before any instance has been created.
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
        ' The build runs only while the schema is uninitialized; later calls leave the cached
        ' table as it is.
        If Not IsSchemaInitialized Then
            ' The table is bound to the provider named SubSonicProviderContabilidade and the dbo
            ' schema. Columns are added in an order that the index-based column properties further
            ' down rely on, so inserting or moving a column here shifts those indexes.
            Dim tbl As TableSchema.Table = New TableSchema.Table("D_ClassificacaoEcAnoEc", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tbl.Columns = New TableSchema.TableColumnCollection()
            tbl.SchemaName = "dbo"

            ' Only the key is auto-incremented and non-nullable, so the database assigns its value
            ' on insert. Every other column accepts null.
            Dim colvarPK_ClassificacaoEcAnoEc As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarPK_ClassificacaoEcAnoEc.ColumnName = "PK_ClassificacaoEcAnoEc"
            colvarPK_ClassificacaoEcAnoEc.DataType = System.Data.DbType.Int32
            colvarPK_ClassificacaoEcAnoEc.MaxLength = 0
            colvarPK_ClassificacaoEcAnoEc.AutoIncrement = True
            colvarPK_ClassificacaoEcAnoEc.IsNullable = False
            colvarPK_ClassificacaoEcAnoEc.IsPrimaryKey = True
            colvarPK_ClassificacaoEcAnoEc.IsForeignKey = False
            colvarPK_ClassificacaoEcAnoEc.IsReadOnly = False
            tbl.Columns.Add(colvarPK_ClassificacaoEcAnoEc)

            Dim colvarFK_Classificacao_Economica As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarFK_Classificacao_Economica.ColumnName = "FK_Classificacao_Economica"
            colvarFK_Classificacao_Economica.DataType = System.Data.DbType.Int32
            colvarFK_Classificacao_Economica.MaxLength = 0
            colvarFK_Classificacao_Economica.AutoIncrement = False
            colvarFK_Classificacao_Economica.IsNullable = True
            colvarFK_Classificacao_Economica.IsPrimaryKey = False
            colvarFK_Classificacao_Economica.IsForeignKey = False
            colvarFK_Classificacao_Economica.IsReadOnly = False
            tbl.Columns.Add(colvarFK_Classificacao_Economica)

            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = System.Data.DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            tbl.Columns.Add(colvarAnoEconomico)

            ' Bloco, CreatedBy and ModifiedBy are AnsiString columns with a maximum length of 50.
            Dim colvarBloco As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarBloco.ColumnName = "Bloco"
            colvarBloco.DataType = System.Data.DbType.AnsiString
            colvarBloco.MaxLength = 50
            colvarBloco.AutoIncrement = False
            colvarBloco.IsNullable = True
            colvarBloco.IsPrimaryKey = False
            colvarBloco.IsForeignKey = False
            colvarBloco.IsReadOnly = False
            tbl.Columns.Add(colvarBloco)

            Dim colvarEmUso As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarEmUso.ColumnName = "EmUso"
            colvarEmUso.DataType = System.Data.DbType.Boolean
            colvarEmUso.MaxLength = 0
            colvarEmUso.AutoIncrement = False
            colvarEmUso.IsNullable = True
            colvarEmUso.IsPrimaryKey = False
            colvarEmUso.IsForeignKey = False
            colvarEmUso.IsReadOnly = False
            tbl.Columns.Add(colvarEmUso)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = System.Data.DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = System.Data.DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = System.Data.DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = System.Data.DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedBy)

            ' BaseSchema and the provider registration both receive the same table object built
            ' above.
            BaseSchema = tbl
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ClassificacaoEcAnoEc", tbl)
        End If
    End Sub

    ''' <summary>
    ''' Returns a query over this table. Reading Schema here builds the schema even if no instance
    ''' exists yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

    <XmlAttribute("PK_ClassificacaoEcAnoEc")> _
    Public Property PK_ClassificacaoEcAnoEc() As Integer
        Get
            ' The key is read as a plain Integer with no null handling, which matches the schema
            ' marking it non-nullable.
            Return GetColumnValue(Of Integer)(D_ClassificacaoEcAnoEc.Columns.PK_ClassificacaoEcAnoEc)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.PK_ClassificacaoEcAnoEc, value)
        End Set
    End Property

    <XmlAttribute("FK_Classificacao_Economica")> _
    Public Property FK_Classificacao_Economica() As Integer
        Get
            ' A null column reads as 0, so a 0 here cannot show whether the value is missing;
            ' FK_Classificacao_EconomicaHasValue answers that.
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica)
            If Not propValue.HasValue Then
                Return 0
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_Classificacao_EconomicaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes null whatever the current value. True writes 0 only when the column is
            ' null and otherwise leaves the value alone. For example, with the column at 7,
            ' setting True keeps 7, while setting False clears it so the main getter then returns
            ' 0.
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica)
            If Not value Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' Uses the same null-to-0 rule as FK_Classificacao_Economica.
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(D_ClassificacaoEcAnoEc.Columns.AnoEconomico)
            If Not propValue.HasValue Then
                Return 0
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.AnoEconomico, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same rules as the FK_Classificacao_Economica flag. With AnoEconomico
            ' null, setting True stores 0: the getter still returns 0, but this flag now reads
            ' True.
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(D_ClassificacaoEcAnoEc.Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.AnoEconomico, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Bloco")> _
    Public Property Bloco() As String
        Get
            Return GetColumnValue(Of String)(D_ClassificacaoEcAnoEc.Columns.Bloco)
        End Get
        Set(ByVal value As String)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.Bloco, value)
        End Set
    End Property

    <XmlAttribute("EmUso")> _
    Public Property EmUso() As Boolean
        Get
            ' A null reads as False, so EmUsoHasValue is the only way to tell a null from a stored
            ' False.
            Dim propValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(D_ClassificacaoEcAnoEc.Columns.EmUso)
            If Not propValue.HasValue Then
                Return False
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.EmUso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EmUsoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Boolean))(D_ClassificacaoEcAnoEc.Columns.EmUso).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores False. The main getter gives the same answer as
            ' before, but the column becomes non-null.
            Dim propValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(D_ClassificacaoEcAnoEc.Columns.EmUso)
            If Not value Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.EmUso, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.EmUso, False)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            ' A null column reads as a fixed DateTime in the year 1900. CreatedOnHasValue tells
            ' that case apart from a stored value equal to the same date.
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(D_ClassificacaoEcAnoEc.Columns.CreatedOn)
            If Not propValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = propValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(D_ClassificacaoEcAnoEc.Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores the same fixed DateTime the getter returns for
            ' null. Reads give the same result before and after, while this flag flips to True.
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(D_ClassificacaoEcAnoEc.Columns.CreatedOn)
            If Not value Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.CreatedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(D_ClassificacaoEcAnoEc.Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            ' Uses the same null handling as CreatedOn.
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(D_ClassificacaoEcAnoEc.Columns.ModifiedOn)
            If Not propValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = propValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(D_ClassificacaoEcAnoEc.Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same rules as CreatedOnHasValue, writing the same fixed DateTime when
            ' turned on over a null column.
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(D_ClassificacaoEcAnoEc.Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.ModifiedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(D_ClassificacaoEcAnoEc.Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(D_ClassificacaoEcAnoEc.Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(D_ClassificacaoEcAnoEc.Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Classificacao_Economica As Integer, ByVal varAnoEconomico As Integer, ByVal varBloco As String, ByVal varEmUso As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Each argument is written through its property, so the Integer, Boolean and DateTime
        ' columns always receive a value here and are never stored as null by this method.
        Dim item As D_ClassificacaoEcAnoEc = New D_ClassificacaoEcAnoEc()
        item.FK_Classificacao_Economica = varFK_Classificacao_Economica
        item.AnoEconomico = varAnoEconomico
        item.Bloco = varBloco
        item.EmUso = varEmUso
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Save receives the user name of the web request when an ASP.NET context exists, and the
        ' current thread principal's name otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ClassificacaoEcAnoEc As Integer, ByVal varFK_Classificacao_Economica As Integer, ByVal varAnoEconomico As Integer, ByVal varBloco As String, ByVal varEmUso As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' No row is loaded first. A new object is filled from every argument, including the
        ' creation fields, and the key argument picks which row changes.
        Dim item As D_ClassificacaoEcAnoEc = New D_ClassificacaoEcAnoEc()
        item.PK_ClassificacaoEcAnoEc = varPK_ClassificacaoEcAnoEc
        item.FK_Classificacao_Economica = varFK_Classificacao_Economica
        item.AnoEconomico = varAnoEconomico
        item.Bloco = varBloco
        item.EmUso = varEmUso
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Clearing IsNew after the constructor's MarkNew makes Save treat the object as an
        ' existing row keyed by PK_ClassificacaoEcAnoEc instead of inserting it.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared ReadOnly Property PK_ClassificacaoEcAnoEcColumn() As TableSchema.TableColumn
        Get
            ' Each column property indexes Schema.Columns by position, following the order in
            ' GetTableSchema: 0 is the key, 1 FK_Classificacao_Economica, 2 AnoEconomico, and so
            ' on up to 8 for ModifiedBy.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_Classificacao_EconomicaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property BlocoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property EmUsoColumn() As TableSchema.TableColumn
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
    ''' Holds the shared column-name strings used by every property accessor. Each must equal the
    ''' ColumnName given in GetTableSchema, or its accessor addresses a column the schema does not
    ''' hold.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_ClassificacaoEcAnoEc As String = "PK_ClassificacaoEcAnoEc"
        Public Shared FK_Classificacao_Economica As String = "FK_Classificacao_Economica"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared Bloco As String = "Bloco"
        Public Shared EmUso As String = "EmUso"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

End Class

End Namespace
