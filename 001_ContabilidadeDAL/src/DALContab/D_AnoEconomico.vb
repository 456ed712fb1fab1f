' Maps the table D_AnaliticaTurmasSInic onto a SubSonic ActiveRecord, and supplies a
' reflection-based in-memory filter for a list of D_AnoEconomico. The record class builds its
' table schema once, when first needed, and registers it with the SubSonicProviderContabilidade
' provider. Constructors, the Schema property and CreateQuery all go through that step before any
' column is read or written. Typed properties read and write through GetColumnValue and
' SetColumnValue using the names in the Columns structure, while the typed column accessors pick
' schema columns by position, so the order of columns added in GetTableSchema must not change. The
' shared Insert and Update methods build a record from plain arguments and save it under the
' current user name.
Option Strict On
Option Explicit On
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

''' <summary>
''' Each instance holds one row. Nullable integer and date columns appear as plain values plus a
''' companion HasValue flag, because an Integer or DateTime property cannot itself carry a database
''' NULL.
''' </summary>
<Serializable()> _
Public Class D_AnaliticaTurmasSInic
    Inherits ActiveRecord(Of D_AnaliticaTurmasSInic)

#Region " Constructors "
    ''' <summary>
    ''' Builds a fresh unsaved row in three steps: the schema first, so column names resolve, then
    ''' the class defaults, then MarkNew so that a later Save inserts.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MyBase.MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults. With True the base class
    ''' fills values from database defaults; with False the columns start with neither kind of
    ''' default. Either way the row is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            MyBase.ForceDefaults()
        End If
        MyBase.MarkNew()
    End Sub

    ''' <summary>
    ''' Kept as one helper so that every constructor that wants defaults applies them the same way,
    ''' after the schema exists.
    ''' </summary>
    Private Sub InitSetDefaults()
        Me.SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value; the defaults are set first and then overwritten
    ''' by whatever the load finds.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        MyBase.LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any single column; columnName should be one of the Columns structure names so that
    ''' it matches a column in the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        MyBase.LoadByParam(columnName, columnValue)
    End Sub
#End Region

#Region " Schema and Query Accessor "
    ''' <summary>
    ''' Every constructor calls this before touching column values, since the base class needs the
    ''' schema to know which columns exist.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Creates the schema lazily, so shared callers such as CreateQuery and the typed column
    ''' accessors work even before any instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Once BaseSchema has been set, later reads return it directly without calling
            ' SetSQLProps again.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the table description only when IsSchemaInitialized is false; otherwise the call does
    ''' nothing and the existing BaseSchema stays in use.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            ' The provider name here and in the AddSchema call below must match; otherwise the
            ' schema is registered with a different data source than the one this table is built
            ' on.
            Dim tbl As TableSchema.Table = New TableSchema.Table("D_AnaliticaTurmasSInic", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tbl.Columns = New TableSchema.TableColumnCollection()
            tbl.SchemaName = "dbo"

            ' The only auto-incremented primary key column, so the database assigns it on insert
            ' and Insert never sets it.
            Dim colvarPK_AnaliticaTurmasSInic As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarPK_AnaliticaTurmasSInic.ColumnName = "PK_AnaliticaTurmasSInic"
            colvarPK_AnaliticaTurmasSInic.DataType = DbType.Int32
            colvarPK_AnaliticaTurmasSInic.MaxLength = 0
            colvarPK_AnaliticaTurmasSInic.AutoIncrement = True
            colvarPK_AnaliticaTurmasSInic.IsNullable = False
            colvarPK_AnaliticaTurmasSInic.IsPrimaryKey = True
            colvarPK_AnaliticaTurmasSInic.IsForeignKey = False
            colvarPK_AnaliticaTurmasSInic.IsReadOnly = False
            tbl.Columns.Add(colvarPK_AnaliticaTurmasSInic)

            ' Flagged as not a foreign key in this schema despite its name, so SubSonic treats it
            ' as a plain nullable integer; being nullable is why its property has a HasValue
            ' companion.
            Dim colvarFK_AnaliticaSInic As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarFK_AnaliticaSInic.ColumnName = "FK_AnaliticaSInic"
            colvarFK_AnaliticaSInic.DataType = DbType.Int32
            colvarFK_AnaliticaSInic.MaxLength = 0
            colvarFK_AnaliticaSInic.AutoIncrement = False
            colvarFK_AnaliticaSInic.IsNullable = True
            colvarFK_AnaliticaSInic.IsPrimaryKey = False
            colvarFK_AnaliticaSInic.IsForeignKey = False
            colvarFK_AnaliticaSInic.IsReadOnly = False
            tbl.Columns.Add(colvarFK_AnaliticaSInic)

            Dim colvarIdTurma As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarIdTurma.ColumnName = "IdTurma"
            colvarIdTurma.DataType = DbType.Int32
            colvarIdTurma.MaxLength = 0
            colvarIdTurma.AutoIncrement = False
            colvarIdTurma.IsNullable = True
            colvarIdTurma.IsPrimaryKey = False
            colvarIdTurma.IsForeignKey = False
            colvarIdTurma.IsReadOnly = False
            tbl.Columns.Add(colvarIdTurma)

            Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarIdEscola.ColumnName = "IdEscola"
            colvarIdEscola.DataType = DbType.Int32
            colvarIdEscola.MaxLength = 0
            colvarIdEscola.AutoIncrement = False
            colvarIdEscola.IsNullable = True
            colvarIdEscola.IsPrimaryKey = False
            colvarIdEscola.IsForeignKey = False
            colvarIdEscola.IsReadOnly = False
            tbl.Columns.Add(colvarIdEscola)

            Dim colvarTurma As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarTurma.ColumnName = "Turma"
            ' AnsiString maps to a non-Unicode text type, and 255 is the width the schema reports
            ' to the provider.
            colvarTurma.DataType = DbType.AnsiString
            colvarTurma.MaxLength = 255
            colvarTurma.AutoIncrement = False
            colvarTurma.IsNullable = True
            colvarTurma.IsPrimaryKey = False
            colvarTurma.IsForeignKey = False
            colvarTurma.IsReadOnly = False
            tbl.Columns.Add(colvarTurma)

            Dim colvarIdAnoEscolar As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarIdAnoEscolar.ColumnName = "IdAnoEscolar"
            colvarIdAnoEscolar.DataType = DbType.Int32
            colvarIdAnoEscolar.MaxLength = 0
            colvarIdAnoEscolar.AutoIncrement = False
            colvarIdAnoEscolar.IsNullable = True
            colvarIdAnoEscolar.IsPrimaryKey = False
            colvarIdAnoEscolar.IsForeignKey = False
            colvarIdAnoEscolar.IsReadOnly = False
            tbl.Columns.Add(colvarIdAnoEscolar)

            ' The six audit columns that follow (created, modified and deleted, each as a date and
            ' a user) are all nullable and occupy positions 6 to 11, which the typed column
            ' accessors rely on.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tbl.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tbl.Columns.Add(colvarDeletedBy)

            BaseSchema = tbl
            ' Registers the same column list under the table name with the provider, so lookups by
            ' table name through the provider see this schema.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnaliticaTurmasSInic", tbl)
        End If
    End Sub

    ''' <summary>
    ''' A query built here uses the lazily created schema, so column names in its conditions should
    ''' come from the Columns structure.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' Serialized as an XML attribute under the column name, like the other data properties; the
    ''' HasValue companions are kept out of XML with XmlIgnore.
    ''' </summary>
    <XmlAttribute("PK_AnaliticaTurmasSInic")> _
    Public Property PK_AnaliticaTurmasSInic() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_AnaliticaTurmasSInic)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AnaliticaTurmasSInic, value)
        End Set
    End Property

    <XmlAttribute("FK_AnaliticaSInic")> _
    Public Property FK_AnaliticaSInic() As Integer
        Get
            ' A NULL column reads as 0, so this getter cannot tell NULL from a stored zero;
            ' FK_AnaliticaSInicHasValue does. For example, a NULL row returns 0 with HasValue
            ' False, while a stored 0 returns 0 with HasValue True.
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnaliticaSInic)
            If Not propValue.HasValue Then
                Return 0
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_AnaliticaSInic, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False writes NULL. Setting True leaves an existing value untouched and only turns a
    ''' NULL into 0, so it never overwrites real data.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AnaliticaSInicHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnaliticaSInic).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first only so the True branch can tell whether the column
            ' is already set.
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnaliticaSInic)
            If Not value Then
                SetColumnValue(Columns.FK_AnaliticaSInic, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.FK_AnaliticaSInic, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads NULL as 0 in the same way as FK_AnaliticaSInic; check IdTurmaHasValue wherever 0 could
    ''' be a real value.
    ''' </summary>
    <XmlAttribute("IdTurma")> _
    Public Property IdTurma() As Integer
        Get
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma)
            If Not propValue.HasValue Then
                Return 0
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdTurma, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as FK_AnaliticaSInicHasValue: False clears to NULL, and True turns
    ''' NULL into 0 and otherwise changes nothing.
    ''' </summary>
    <XmlIgnore()> _
    Public Property IdTurmaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma)
            If Not value Then
                SetColumnValue(Columns.IdTurma, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.IdTurma, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0 here too; IdEscolaHasValue distinguishes a missing school id from a stored
    ''' 0.
    ''' </summary>
    <XmlAttribute("IdEscola")> _
    Public Property IdEscola() As Integer
        Get
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If Not propValue.HasValue Then
                Return 0
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property IdEscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If Not value Then
                SetColumnValue(Columns.IdEscola, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A reference type, so a NULL column comes back as Nothing and needs no HasValue companion.
    ''' </summary>
    <XmlAttribute("Turma")> _
    Public Property Turma() As String
        Get
            Return GetColumnValue(Of String)(Columns.Turma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Turma, value)
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0; use IdAnoEscolarHasValue to tell it apart from a stored 0.
    ''' </summary>
    <XmlAttribute("IdAnoEscolar")> _
    Public Property IdAnoEscolar() As Integer
        Get
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar)
            If Not propValue.HasValue Then
                Return 0
            Else
                Return propValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdAnoEscolar, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property IdAnoEscolarHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar)
            If Not value Then
                SetColumnValue(Columns.IdAnoEscolar, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.IdAnoEscolar, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL date reads as 1 January 1900 instead of failing, so a stored 1900-01-01 and NULL look
    ''' the same here; check CreatedOnHasValue before relying on the date.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not propValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = propValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
                ' Setting True on a NULL stores the same 1900-01-01 value that the getter reports
                ' for NULL, so a date read before and after the flag is set looks unchanged.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A string column; a NULL comes back as Nothing.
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
    ''' Uses the same 1900-01-01 fallback for NULL as CreatedOn; ModifiedOnHasValue tells the two
    ''' apart.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not propValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = propValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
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
    ''' Also falls back to 1900-01-01 when NULL; use DeletedOnHasValue rather than comparing against
    ''' that date.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not propValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = propValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim propValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not propValue.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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

#Region " ObjectDataSource support "
    ''' <summary>
    ''' Every argument is a non-nullable Integer or DateTime, so Insert writes a value into each of
    ''' those nullable columns and never NULL. For example, passing 0 for varIdTurma stores 0, and
    ''' IdTurmaHasValue then reads True.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_AnaliticaSInic As Integer, ByVal varIdTurma As Integer, ByVal varIdEscola As Integer, ByVal varTurma As String, ByVal varIdAnoEscolar As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As D_AnaliticaTurmasSInic = New D_AnaliticaTurmasSInic()
        item.FK_AnaliticaSInic = varFK_AnaliticaSInic
        item.IdTurma = varIdTurma
        item.IdEscola = varIdEscola
        item.Turma = varTurma
        item.IdAnoEscolar = varIdAnoEscolar
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Inside a web request, Save receives the signed-in user's name; outside one, such as in a
        ' service or a test, it receives the thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds a detached record from the arguments instead of loading the row, so every column,
    ''' audit columns included, is written from the arguments given.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_AnaliticaTurmasSInic As Integer, ByVal varFK_AnaliticaSInic As Integer, ByVal varIdTurma As Integer, ByVal varIdEscola As Integer, ByVal varTurma As String, ByVal varIdAnoEscolar As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As D_AnaliticaTurmasSInic = New D_AnaliticaTurmasSInic()
        item.PK_AnaliticaTurmasSInic = varPK_AnaliticaTurmasSInic
        item.FK_AnaliticaSInic = varFK_AnaliticaSInic
        item.IdTurma = varIdTurma
        item.IdEscola = varIdEscola
        item.Turma = varTurma
        item.IdAnoEscolar = varIdAnoEscolar
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Marks the record as already existing, so Save issues an update keyed on
        ' varPK_AnaliticaTurmasSInic instead of inserting a new row.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Typed Columns "
    ''' <summary>
    ''' Positional: index 0 stays correct only while PK_AnaliticaTurmasSInic is the first column
    ''' added in GetTableSchema; inserting or reordering columns there shifts every accessor in this
    ''' region.
    ''' </summary>
    Public Shared ReadOnly Property PK_AnaliticaTurmasSInicColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AnaliticaSInicColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property IdTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property TurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property IdAnoEscolarColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Index 11 is the last of the twelve columns added in GetTableSchema, DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' Shared strings used as column keys by the properties and available for building queries;
    ''' each must equal a ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_AnaliticaTurmasSInic As String = "PK_AnaliticaTurmasSInic"
        Public Shared FK_AnaliticaSInic As String = "FK_AnaliticaSInic"
        Public Shared IdTurma As String = "IdTurma"
        Public Shared IdEscola As String = "IdEscola"
        Public Shared Turma As String = "Turma"
        Public Shared IdAnoEscolar As String = "IdAnoEscolar"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure
#End Region

#Region " Custom Properties and Methods "

#End Region

End Class

''' <summary>
''' Collection of D_AnoEconomico
''' </summary>
<Serializable()> _
Public Class D_AnoEconomicoCollection
    Inherits ActiveList(Of D_AnoEconomico, D_AnoEconomicoCollection)

#Region " Constructor for Customization "
    Public Sub New()
        ' This is called before values are loaded
    End Sub
#End Region

#Region " Custom Properties and Methods "
    ''' <summary>
    ''' Filter the collection based on any Wheres
    ''' </summary>
    Public Function Filter() As D_AnoEconomicoCollection

        ' Walks from the end toward index 0, so removing the current item does not shift the
        ' positions of items still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim obj As D_AnoEconomico = Me(i)
            ' An item stays only if it passes every Where; the first one it fails removes it.
            For Each w As Where In wheres
                Dim remove As Boolean = False
                ' Looks up a public property whose name equals the Where's column name, so a
                ' filter works only when the property name matches the column name.
                Dim prop As PropertyInfo = obj.GetType().GetProperty(w.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(obj, Nothing)
                    ' Only Equals comparisons are evaluated; a Where with any other Comparison
                    ' never causes a removal.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed values by type as well as by value,
                            ' so an Integer 5 and a Long 5 are unequal. With an Integer property
                            ' holding 5, a ParameterValue of Integer 5 keeps the item and Integer
                            ' 7 removes it.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(obj)
                    ' Leaves the Where loop once the item is removed, so the remaining Wheres are
                    ' not tested against an object that is no longer in the list.
                    Exit For
                End If
            Next
        Next

        ' Returns the same instance, already changed in place, so calls can be chained; the
        ' unfiltered contents are not kept anywhere.
        Return Me

    End Function

#End Region

End Class

End Namespace
