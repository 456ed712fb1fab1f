' Maps rows of the M_NotificacaoEncargosQRcode table, reached through the
' SubSonicProviderContabilidade provider, onto a SubSonic ActiveRecord object. Every constructor
' first makes sure the shared table schema exists. The Schema property builds that schema on first
' use when no instance exists yet, so column metadata, typed column accessors and queries all read
' the same object. Instance properties read and write column values by the names held in the
' Columns structure. They turn database NULL into 0 or 1 January 1900, and paired HasValue
' properties expose the real null state. The shared Insert and Update helpers fill a fresh
' instance from plain arguments and save it under the current web or thread user name.
Option Explicit On 

Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_NotificacaoEncargosQRcode table.
''' </summary>
<Serializable()> _
Public Class [M_NotificacaoEncargosQRcode]
    Inherits ActiveRecord(Of [M_NotificacaoEncargosQRcode])

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record. The schema is ensured first, then column defaults are set, and
    ''' MarkNew flags the instance so that Save inserts it. Insert and Update both start from this
    ''' constructor.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it asks
    ''' ForceDefaults for the database defaults. With False neither SetDefaults nor ForceDefaults
    ''' runs before MarkNew flags the record as new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so the three constructors that want code-side defaults share one call.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Sets defaults first, then LoadByKey looks up the row whose primary key,
    ''' PK_NotificacaoEncargosQRcode, equals keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same as the key constructor, but LoadByParam finds the row by any column. columnName is
    ''' expected to be one of the names in the Columns structure, for example Columns.NIF.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared so the Schema property can call it without an instance. It only delegates to
    ''' GetTableSchema, whose IsSchemaInitialized guard makes repeated calls do nothing.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Lazy entry point for the table metadata. Shared helpers such as CreateQuery and the typed
    ''' column properties go through here, so they work on a class that was never instantiated.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema stays Nothing until GetTableSchema assigns it, so this check only
            ' triggers the build when no schema has been published yet.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the table description column by column and registers it. Once IsSchemaInitialized is
    ''' true every later call is a no-op, so constructors can call it unconditionally.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("M_NotificacaoEncargosQRcode", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_NotificacaoEncargosQRcode As New TableSchema.TableColumn(schema)
            ' The order of the Columns.Add calls fixes each column's index in schema.Columns. The
            ' typed column properties further down read them by position 0 to 15. Inserting,
            ' removing or reordering a column here shifts every one of those lookups.
            colvarPK_NotificacaoEncargosQRcode.ColumnName = "PK_NotificacaoEncargosQRcode"
            colvarPK_NotificacaoEncargosQRcode.DataType = DbType.Int32
            colvarPK_NotificacaoEncargosQRcode.MaxLength = 0
            ' The key is generated by the database and is the only column marked not nullable.
            ' Insert never assigns it, while Update must supply it to pick the row.
            colvarPK_NotificacaoEncargosQRcode.AutoIncrement = True
            colvarPK_NotificacaoEncargosQRcode.IsNullable = False
            colvarPK_NotificacaoEncargosQRcode.IsPrimaryKey = True
            colvarPK_NotificacaoEncargosQRcode.IsForeignKey = False
            colvarPK_NotificacaoEncargosQRcode.IsReadOnly = False
            schema.Columns.Add(colvarPK_NotificacaoEncargosQRcode)

            ' Every column from here on is nullable. That is why each Integer, Double and DateTime
            ' property below has a companion HasValue property for reading and writing the NULL
            ' state.
            Dim colvarFK_Escola As New TableSchema.TableColumn(schema)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schema.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarAnoEconomico)

            Dim colvarFkEncargo As New TableSchema.TableColumn(schema)
            colvarFkEncargo.ColumnName = "FkEncargo"
            colvarFkEncargo.DataType = DbType.Int32
            colvarFkEncargo.MaxLength = 0
            colvarFkEncargo.AutoIncrement = False
            colvarFkEncargo.IsNullable = True
            colvarFkEncargo.IsPrimaryKey = False
            colvarFkEncargo.IsForeignKey = False
            colvarFkEncargo.IsReadOnly = False
            schema.Columns.Add(colvarFkEncargo)

            ' Text columns are AnsiString with a MaxLength: 300 here, 15 for NIF, 50 for NomeDoc
            ' and 250 for CreatedBy, ModifiedBy and DeletedBy. The property setters in this class
            ' do not check these lengths.
            Dim colvarQrCodeString As New TableSchema.TableColumn(schema)
            colvarQrCodeString.ColumnName = "QrCodeString"
            colvarQrCodeString.DataType = DbType.AnsiString
            colvarQrCodeString.MaxLength = 300
            colvarQrCodeString.AutoIncrement = False
            colvarQrCodeString.IsNullable = True
            colvarQrCodeString.IsPrimaryKey = False
            colvarQrCodeString.IsForeignKey = False
            colvarQrCodeString.IsReadOnly = False
            schema.Columns.Add(colvarQrCodeString)

            Dim colvarNIF As New TableSchema.TableColumn(schema)
            colvarNIF.ColumnName = "NIF"
            colvarNIF.DataType = DbType.AnsiString
            colvarNIF.MaxLength = 15
            colvarNIF.AutoIncrement = False
            colvarNIF.IsNullable = True
            colvarNIF.IsPrimaryKey = False
            colvarNIF.IsForeignKey = False
            colvarNIF.IsReadOnly = False
            schema.Columns.Add(colvarNIF)

            ' Data, CreatedOn, ModifiedOn and DeletedOn are nullable DateTime columns. Their
            ' properties report NULL as 1 January 1900.
            Dim colvarData As New TableSchema.TableColumn(schema)
            colvarData.ColumnName = "Data"
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = False
            colvarData.IsNullable = True
            colvarData.IsPrimaryKey = False
            colvarData.IsForeignKey = False
            colvarData.IsReadOnly = False
            schema.Columns.Add(colvarData)

            Dim colvarNomeDoc As New TableSchema.TableColumn(schema)
            colvarNomeDoc.ColumnName = "NomeDoc"
            colvarNomeDoc.DataType = DbType.AnsiString
            colvarNomeDoc.MaxLength = 50
            colvarNomeDoc.AutoIncrement = False
            colvarNomeDoc.IsNullable = True
            colvarNomeDoc.IsPrimaryKey = False
            colvarNomeDoc.IsForeignKey = False
            colvarNomeDoc.IsReadOnly = False
            schema.Columns.Add(colvarNomeDoc)

            ' Total is a nullable Double column. Its property returns 0.0 when the column is NULL.
            Dim colvarTotal As New TableSchema.TableColumn(schema)
            colvarTotal.ColumnName = "Total"
            colvarTotal.DataType = DbType.Double
            colvarTotal.MaxLength = 0
            colvarTotal.AutoIncrement = False
            colvarTotal.IsNullable = True
            colvarTotal.IsPrimaryKey = False
            colvarTotal.IsForeignKey = False
            colvarTotal.IsReadOnly = False
            schema.Columns.Add(colvarTotal)

            Dim colvarFkEncargoASE As New TableSchema.TableColumn(schema)
            colvarFkEncargoASE.ColumnName = "FkEncargoASE"
            colvarFkEncargoASE.DataType = DbType.Int32
            colvarFkEncargoASE.MaxLength = 0
            colvarFkEncargoASE.AutoIncrement = False
            colvarFkEncargoASE.IsNullable = True
            colvarFkEncargoASE.IsPrimaryKey = False
            colvarFkEncargoASE.IsForeignKey = False
            colvarFkEncargoASE.IsReadOnly = False
            schema.Columns.Add(colvarFkEncargoASE)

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
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' Assigning BaseSchema is what later lets the Schema property skip SetSQLProps. The
            ' registration after it hands the provider this same schema object under the table
            ' name.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_NotificacaoEncargosQRcode", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"

    ''' <summary>
    ''' Returns a Query bound to this table. It goes through the Schema property, so it works even
    ''' before any instance has been created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' Read as a plain Integer because the column is auto-incremented and not nullable. Update sets
    ''' it to choose which row is written.
    ''' </summary>
    <XmlAttribute("PK_NotificacaoEncargosQRcode")> _
    Public Property PK_NotificacaoEncargosQRcode() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_NotificacaoEncargosQRcode)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_NotificacaoEncargosQRcode, value)
        End Set
    End Property

    ''' <summary>
    ''' Serialized as an XML attribute through this getter, while the HasValue property is excluded
    ''' with XmlIgnore. A NULL FK_Escola is therefore written as 0. After deserialization the object
    ''' holds a real 0, and FK_EscolaHasValue reads True.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' Reads the column as Nullable(Of Integer) and maps NULL to 0. Example: a NULL
            ' FK_Escola gives 0 here and False from FK_EscolaHasValue, while a stored 7 gives 7
            ' and True.
            Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not tmp.HasValue Then Return 0 Else Return tmp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    ''' <summary>
    ''' The only way to observe or set NULL for this column, because the Integer property cannot
    ''' carry Nothing.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that setting True can tell whether a value is
            ' already present.
            Dim CheckIsNull As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            ' False writes Nothing, making the column NULL. True writes 0 only when the column is
            ' currently NULL, so an existing value such as 12 stays 12. Every nullable Integer,
            ' Double and DateTime column below repeats this pattern.
            If Not value Then SetColumnValue(Columns.FK_Escola, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.FK_Escola, 0)
        End Set
    End Property

    ''' <summary>
    ''' AnoEconomico follows the FK_Escola pattern: NULL reads as 0, and AnoEconomicoHasValue reads
    ''' and sets the null state.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not tmp.HasValue Then Return 0 Else Return tmp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim CheckIsNull As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not value Then SetColumnValue(Columns.AnoEconomico, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.AnoEconomico, 0)
        End Set
    End Property

    ''' <summary>
    ''' FkEncargo uses the same NULL-to-0 mapping. Check FkEncargoHasValue before treating 0 as a
    ''' real value.
    ''' </summary>
    <XmlAttribute("FkEncargo")> _
    Public Property FkEncargo() As Integer
        Get
            Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargo)
            If Not tmp.HasValue Then Return 0 Else Return tmp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkEncargo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FkEncargoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim CheckIsNull As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargo)
            If Not value Then SetColumnValue(Columns.FkEncargo, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.FkEncargo, 0)
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion because a String property can itself hold Nothing.
    ''' </summary>
    <XmlAttribute("QrCodeString")> _
    Public Property QrCodeString() As String
        Get
            Return GetColumnValue(Of String)(Columns.QrCodeString)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.QrCodeString, value)
        End Set
    End Property

    ''' <summary>
    ''' The value is passed through unchanged; no trimming or format check happens here.
    ''' </summary>
    <XmlAttribute("NIF")> _
    Public Property NIF() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIF)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIF, value)
        End Set
    End Property

    ''' <summary>
    ''' Data reports NULL as 1 January 1900 and uses DataHasValue for the null state.
    ''' </summary>
    <XmlAttribute("Data")> _
    Public Property Data() As DateTime
        Get
            Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
            ' Example: a NULL Data column returns New DateTime(1900, 1, 1). That looks the same as
            ' a real row dated 1 January 1900, so DataHasValue is the reliable test.
            If Not tmp.HasValue Then Return New DateTime(1900, 1, 1) Else Return tmp.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.Data, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DataHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.Data).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim CheckIsNull As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
            ' Setting True on a NULL date stores 1 January 1900, the same value the getter already
            ' reported. Reading Data returns that date before and after, while DataHasValue
            ' changes from False to True.
            If Not value Then SetColumnValue(Columns.Data, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
        End Set
    End Property

    <XmlAttribute("NomeDoc")> _
    Public Property NomeDoc() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeDoc)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeDoc, value)
        End Set
    End Property

    ''' <summary>
    ''' Total reports NULL as 0.0, and TotalHasValue tells an absent amount from a real zero.
    ''' </summary>
    <XmlAttribute("Total")> _
    Public Property Total() As Double
        Get
            Dim tmp As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Total)
            If Not tmp.HasValue Then Return 0.0# Else Return tmp.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Total, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property TotalHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.Total).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim CheckIsNull As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Total)
            ' Setting True on a NULL Total stores 0, so Total reads 0.0 before and after. Only
            ' TotalHasValue changes.
            If Not value Then SetColumnValue(Columns.Total, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.Total, 0)
        End Set
    End Property

    ''' <summary>
    ''' FkEncargoASE follows the same Integer pattern: NULL reads as 0, with FkEncargoASEHasValue
    ''' for the null state.
    ''' </summary>
    <XmlAttribute("FkEncargoASE")> _
    Public Property FkEncargoASE() As Integer
        Get
            Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoASE)
            If Not tmp.HasValue Then Return 0 Else Return tmp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkEncargoASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FkEncargoASEHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoASE).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim CheckIsNull As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkEncargoASE)
            If Not value Then SetColumnValue(Columns.FkEncargoASE, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.FkEncargoASE, 0)
        End Set
    End Property

    ''' <summary>
    ''' CreatedOn, ModifiedOn and DeletedOn each follow the Data pattern, reporting NULL as 1
    ''' January 1900 and having their own HasValue companion.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not tmp.HasValue Then Return New DateTime(1900, 1, 1) Else Return tmp.Value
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
            Dim CheckIsNull As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then SetColumnValue(Columns.CreatedOn, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
            Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not tmp.HasValue Then Return New DateTime(1900, 1, 1) Else Return tmp.Value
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
            Dim CheckIsNull As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then SetColumnValue(Columns.ModifiedOn, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
    ''' When DeletedOnHasValue is False the column is NULL, even though DeletedOn returns a date.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not tmp.HasValue Then Return New DateTime(1900, 1, 1) Else Return tmp.Value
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
            Dim CheckIsNull As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then SetColumnValue(Columns.DeletedOn, Nothing) Else If value And Not CheckIsNull.HasValue Then SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
        End Set
    End Property

    ''' <summary>
    ''' DeletedBy, like CreatedBy and ModifiedBy, is a plain String property with no HasValue
    ''' companion.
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

    '''<summary>
    '''Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, _
    ByVal varAnoEconomico As Integer, _
    ByVal varFkEncargo As Integer, _
    ByVal varQrCodeString As String, _
    ByVal varNIF As String, _
    ByVal varData As DateTime, _
    ByVal varNomeDoc As String, _
    ByVal varTotal As Double, _
    ByVal varFkEncargoASE As Integer, _
    ByVal varCreatedOn As DateTime, _
    ByVal varCreatedBy As String, _
    ByVal varModifiedOn As DateTime, _
    ByVal varModifiedBy As String, _
    ByVal varDeletedOn As DateTime, _
    ByVal varDeletedBy As String)
        ' The parameterless constructor applies defaults and marks the item new; the assignments
        ' below then overwrite every column except the key.
        Dim item As New [M_NotificacaoEncargosQRcode]()

        ' Each Integer, Double and DateTime column goes through a non-nullable setter, so Insert
        ' always stores a value for them. Passing 0 stores 0, not NULL, and a date of 1 January
        ' 1900 is stored as that date. To get NULL, set the HasValue properties on an instance
        ' instead.
        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.FkEncargo = varFkEncargo

        ' String arguments may be Nothing and are assigned as they are.
        item.QrCodeString = varQrCodeString

        item.NIF = varNIF

        item.Data = varData

        item.NomeDoc = varNomeDoc

        item.Total = varTotal

        item.FkEncargoASE = varFkEncargoASE

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' When a web request is in progress, Save receives that request user's name. Outside one,
        ' for example in a service or a test run, the name comes from the thread's current
        ' principal.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    '''Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_NotificacaoEncargosQRcode As Integer, _
    ByVal varFK_Escola As Integer, _
    ByVal varAnoEconomico As Integer, _
    ByVal varFkEncargo As Integer, _
    ByVal varQrCodeString As String, _
    ByVal varNIF As String, _
    ByVal varData As DateTime, _
    ByVal varNomeDoc As String, _
    ByVal varTotal As Double, _
    ByVal varFkEncargoASE As Integer, _
    ByVal varCreatedOn As DateTime, _
    ByVal varCreatedBy As String, _
    ByVal varModifiedOn As DateTime, _
    ByVal varModifiedBy As String, _
    ByVal varDeletedOn As DateTime, _
    ByVal varDeletedBy As String)
        ' A fresh instance is used and the row is not loaded first, so no current database values
        ' are read. Every column is overwritten with the arguments, including CreatedOn and
        ' CreatedBy.
        Dim item As New [M_NotificacaoEncargosQRcode]()

        ' This key is what identifies the row to update; the other arguments only supply its new
        ' values.
        item.PK_NotificacaoEncargosQRcode = varPK_NotificacaoEncargosQRcode

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.FkEncargo = varFkEncargo

        item.QrCodeString = varQrCodeString

        item.NIF = varNIF

        item.Data = varData

        item.NomeDoc = varNomeDoc

        item.Total = varTotal

        item.FkEncargoASE = varFkEncargoASE

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The constructor marked the item as new. Clearing IsNew makes Save update the row with
        ' the key set above instead of inserting a new one.
        item.IsNew = False
        ' Same user name choice as in Insert.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column property reads Schema.Columns by position and goes through Schema, so it
    ''' works before any instance exists. The index must match the order of Columns.Add in
    ''' GetTableSchema; here 0 is the primary key.
    ''' </summary>
    Public Shared ReadOnly Property PK_NotificacaoEncargosQRcodeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FkEncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property QrCodeStringColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property NomeDocColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property TotalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property FkEncargoASEColumn() As TableSchema.TableColumn
        Get
            ' Index 9 is the tenth column added, FkEncargoASE. If columns move in GetTableSchema
            ' and these indices are not renumbered, the wrong column metadata comes back.
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 15 is the last of the sixteen columns added in GetTableSchema.
            Return Schema.Columns(15)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings that every property uses as keys in its
    ''' GetColumnValue and SetColumnValue calls. A column rename must change the string here and in
    ''' GetTableSchema together.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. This field meets
        ''' that rule and is not read anywhere in this class.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' Each value must equal the ColumnName given to the matching column in GetTableSchema, or
        ''' the property lookups will not find the column.
        ''' </summary>
        Public Shared PK_NotificacaoEncargosQRcode As String = "PK_NotificacaoEncargosQRcode"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FkEncargo As String = "FkEncargo"
        Public Shared QrCodeString As String = "QrCodeString"
        Public Shared NIF As String = "NIF"
        Public Shared Data As String = "Data"
        Public Shared NomeDoc As String = "NomeDoc"
        Public Shared Total As String = "Total"
        Public Shared FkEncargoASE As String = "FkEncargoASE"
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
