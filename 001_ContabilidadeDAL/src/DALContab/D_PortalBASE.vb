' Maps one row of the dbo.D_PortalBASE table through SubSonic's ActiveRecord. A shared schema of
' fourteen columns is built once and registered with the SubSonicProviderContabilidade provider.
' Every instance then reads and writes its fields through GetColumnValue and SetColumnValue, keyed
' by the names in the Columns structure. Nullable columns appear as plain value-typed properties
' that return a fallback (0, False or 1 January 1900) for NULL, each paired with a ...HasValue
' property that reads or forces the NULL state. The shared Insert and Update methods build a
' record from separate arguments and save it under the current web or thread user name.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService

Namespace DALContab
#Region "D_PortalBASE"
''' <summary>
''' This is an ActiveRecord class which wraps the D_PortalBASE table.
''' </summary>
<Serializable()> _
Public Class D_PortalBASE
    Inherits ActiveRecord(Of D_PortalBASE)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds a fresh unsaved record: it makes sure the shared schema exists, applies SetDefaults,
    ''' then calls MarkNew so that a later Save inserts a row rather than updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults is applied instead of SetDefaults. When it
    ''' is False, no defaults step runs in this constructor at all.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Gives the other constructors one shared route to the base class SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose primary key PK_PortalBASE equals keyID. Defaults are applied before
    ''' LoadByKey runs.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row where columnName equals columnValue through LoadByParam. columnName should be
    ''' one of the Columns strings so that it names a real schema column.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the shared schema exists before any column value is
    ''' read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lazy accessor: if no schema has been stored yet it builds one. Shared callers such as
    ''' CreateQuery and the typed column properties therefore work even before any instance is
    ''' constructed.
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
    ''' Builds the table description only once, guarded by IsSchemaInitialized. The order in which
    ''' columns are added here fixes the positions that the typed column properties read by index.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_PortalBASE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_PortalBASE As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPK_PortalBASE.ColumnName = "PK_PortalBASE"
            colvarPK_PortalBASE.DataType = DbType.Int32
            colvarPK_PortalBASE.MaxLength = 0
            colvarPK_PortalBASE.AutoIncrement = True
            colvarPK_PortalBASE.IsNullable = False
            colvarPK_PortalBASE.IsPrimaryKey = True
            colvarPK_PortalBASE.IsForeignKey = False
            colvarPK_PortalBASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_PortalBASE)

            ' From this column on, every column is nullable. That is why each of the remaining
            ' value-typed properties has a ...HasValue companion.
            Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEconomico)

            ' This is the only Int64 column, and it is read as a Long by the IdProcedimento
            ' property.
            Dim colvarIdProcedimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarIdProcedimento.ColumnName = "IdProcedimento"
            colvarIdProcedimento.DataType = DbType.Int64
            colvarIdProcedimento.MaxLength = 0
            colvarIdProcedimento.AutoIncrement = False
            colvarIdProcedimento.IsNullable = True
            colvarIdProcedimento.IsPrimaryKey = False
            colvarIdProcedimento.IsForeignKey = False
            colvarIdProcedimento.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdProcedimento)

            Dim colvarIdEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarIdEncargo.ColumnName = "IdEncargo"
            colvarIdEncargo.DataType = DbType.Int32
            colvarIdEncargo.MaxLength = 0
            colvarIdEncargo.AutoIncrement = False
            colvarIdEncargo.IsNullable = True
            colvarIdEncargo.IsPrimaryKey = False
            colvarIdEncargo.IsForeignKey = False
            colvarIdEncargo.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdEncargo)

            ' Boolean column; its property reports NULL as False.
            Dim colvarRegistoDoASE As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarRegistoDoASE.ColumnName = "RegistoDoASE"
            colvarRegistoDoASE.DataType = DbType.Boolean
            colvarRegistoDoASE.MaxLength = 0
            colvarRegistoDoASE.AutoIncrement = False
            colvarRegistoDoASE.IsNullable = True
            colvarRegistoDoASE.IsPrimaryKey = False
            colvarRegistoDoASE.IsForeignKey = False
            colvarRegistoDoASE.IsReadOnly = False
            schemaTable.Columns.Add(colvarRegistoDoASE)

            Dim colvarIdRelacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarIdRelacao.ColumnName = "IdRelacao"
            colvarIdRelacao.DataType = DbType.Int32
            colvarIdRelacao.MaxLength = 0
            colvarIdRelacao.AutoIncrement = False
            colvarIdRelacao.IsNullable = True
            colvarIdRelacao.IsPrimaryKey = False
            colvarIdRelacao.IsForeignKey = False
            colvarIdRelacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdRelacao)

            Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarMes)

            ' The three audit date columns use DbType.DateTime, and their properties substitute 1
            ' January 1900 for NULL.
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

            ' The audit name columns are AnsiString (non-Unicode) with a 250-character limit, and
            ' their properties substitute no fallback value.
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

            ' Stores the finished table as the shared BaseSchema returned by Schema. It then
            ' registers the table with the provider under its table name, so queries built against
            ' D_PortalBASE can resolve it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_PortalBASE", schemaTable)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Starts a SubSonic Query over this table. Going through Schema guarantees the schema is built
    ''' first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' The key column is not nullable, so it is read directly as an Integer with no HasValue
    ''' companion.
    ''' </summary>
    <XmlAttribute("PK_PortalBASE")> _
    Public Property PK_PortalBASE() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_PortalBASE)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PortalBASE, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable column exposed as a plain Integer, with NULL read as 0. A stored 0 and NULL
    ''' therefore look the same here; use FK_EscolaHasValue to tell them apart.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim theValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If Not theValue.HasValue Then
                Return 0
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    ''' <summary>
    ''' Reports whether FK_Escola is non-NULL. Setting False writes NULL. Setting True writes 0 only
    ''' when the column is NULL and leaves an existing value alone, e.g. 7 stays 7 while NULL
    ''' becomes 0. XmlIgnore keeps this flag out of the XML output.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If (value = False) Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-to-0 pattern as FK_Escola; use AnoEconomicoHasValue to tell NULL from a stored 0.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim theValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            If Not theValue.HasValue Then
                Return 0
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a NULL year stores 0, which is indistinguishable through AnoEconomico from
    ''' the NULL it replaced.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            If (value = False) Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Long version of the same pattern for the Int64 column, with NULL read as 0L.
    ''' </summary>
    <XmlAttribute("IdProcedimento")> _
    Public Property IdProcedimento() As Long
        Get
            Dim theValue As System.Nullable(Of Long) = GetColumnValue(Of System.Nullable(Of Long))(Columns.IdProcedimento)
            If Not theValue.HasValue Then
                Return 0L
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Long)
            SetColumnValue(Columns.IdProcedimento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdProcedimentoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Long))(Columns.IdProcedimento).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Long))(Columns.IdProcedimento)
            If (value = False) Then
                SetColumnValue(Columns.IdProcedimento, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.IdProcedimento, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0; check IdEncargoHasValue before treating 0 as a real value.
    ''' </summary>
    <XmlAttribute("IdEncargo")> _
    Public Property IdEncargo() As Integer
        Get
            Dim theValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEncargo)
            If Not theValue.HasValue Then
                Return 0
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdEncargo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdEncargoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEncargo).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEncargo)
            If (value = False) Then
                SetColumnValue(Columns.IdEncargo, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.IdEncargo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as False, so a False from this getter may mean either a stored False or no value.
    ''' RegistoDoASEHasValue tells the two apart.
    ''' </summary>
    <XmlAttribute("RegistoDoASE")> _
    Public Property RegistoDoASE() As Boolean
        Get
            Dim theValue As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoDoASE)
            If Not theValue.HasValue Then
                Return False
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RegistoDoASE, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a NULL column stores False, not True. It only makes the column non-NULL; it
    ''' does not set the flag's meaning.
    ''' </summary>
    <XmlIgnore()> _
    Public Property RegistoDoASEHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoDoASE).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoDoASE)
            If (value = False) Then
                SetColumnValue(Columns.RegistoDoASE, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.RegistoDoASE, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0; IdRelacaoHasValue separates that from a stored 0.
    ''' </summary>
    <XmlAttribute("IdRelacao")> _
    Public Property IdRelacao() As Integer
        Get
            Dim theValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdRelacao)
            If Not theValue.HasValue Then
                Return 0
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdRelacao, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdRelacaoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdRelacao).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdRelacao)
            If (value = False) Then
                SetColumnValue(Columns.IdRelacao, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.IdRelacao, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0, which is outside the usual month numbers 1 to 12, so 0 here normally
    ''' signals that no month was stored.
    ''' </summary>
    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            Dim theValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
            If Not theValue.HasValue Then
                Return 0
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
            If (value = False) Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 1 January 1900, not DateTime.MinValue. Code that compares against that date to
    ''' detect a missing value will also match a stored 1900-01-01.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim theValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not theValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a NULL column stores 1 January 1900, the same fallback the getter already
    ''' reports. Reads of CreatedOn look identical before and after, while HasValue flips to True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If (value = False) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String column with no HasValue companion; the value is returned as the base class yields it,
    ''' with no fallback substitution.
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
    ''' Same 1 January 1900 fallback as CreatedOn; use ModifiedOnHasValue to detect a real NULL.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim theValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not theValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If (value = False) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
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
    ''' Same 1 January 1900 fallback; a record whose DeletedOnHasValue is False has no deletion date
    ''' stored at all.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim theValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If Not theValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return theValue.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim theValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If (value = False) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value = True And Not theValue.HasValue) Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string column paired with DeletedOn, with no fallback and no HasValue companion.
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
    '/// <summary>
    '/// Inserts a record, can be used with the Object Data Source
    '/// </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varIdProcedimento As Long, ByVal varIdEncargo As Integer, ByVal varRegistoDoASE As Boolean, ByVal varIdRelacao As Integer, ByVal varMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor marks the record new, so Save inserts and the database
        ' generates PK_PortalBASE. Every value-typed argument is written as a real value, so a row
        ' inserted this way has no NULL in those columns: passing 0 or 1900-01-01 still leaves
        ' HasValue True.
        Dim item As New D_PortalBASE()

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.IdProcedimento = varIdProcedimento

        item.IdEncargo = varIdEncargo

        item.RegistoDoASE = varRegistoDoASE

        item.IdRelacao = varIdRelacao

        item.Mes = varMes

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy
        ' Inside an ASP.NET request the web user's name is passed to Save as the acting user;
        ' otherwise the current thread principal's name is used.
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '/// <summary>
    '/// Updates a record, can be used with the Object Data Source
    '/// </summary>
    Public Shared Sub Update(ByVal varPK_PortalBASE As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varIdProcedimento As Long, ByVal varIdEncargo As Integer, ByVal varRegistoDoASE As Boolean, ByVal varIdRelacao As Integer, ByVal varMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a detached record instead of reading the row, so every column, including the
        ' audit fields, is set from the arguments. No column keeps its stored value by being left
        ' out.
        Dim item As New D_PortalBASE()

        ' The key selects which row the update targets; the existing row is never read first.
        item.PK_PortalBASE = varPK_PortalBASE

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.IdProcedimento = varIdProcedimento

        item.IdEncargo = varIdEncargo

        item.RegistoDoASE = varRegistoDoASE

        item.IdRelacao = varIdRelacao

        item.Mes = varMes

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy
        ' Clears the new flag set by the parameterless constructor, so Save issues an update keyed
        ' on PK_PortalBASE instead of inserting a new row.
        item.IsNew = False
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    ''' <summary>
    ''' Positional lookup: index 0 is the first column added in GetTableSchema. Inserting or
    ''' reordering columns there shifts every index in this region.
    ''' </summary>
    Public Shared ReadOnly Property PK_PortalBASEColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property IdProcedimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property IdEncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Index 5 is the sixth column added, RegistoDoASE, counting from PK_PortalBASE at 0.
    ''' </summary>
    Public Shared ReadOnly Property RegistoDoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property IdRelacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    ''' <summary>
    ''' Index 13 is the last of the fourteen columns added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Column names held as shared strings and used as the keys passed to GetColumnValue and
    ''' SetColumnValue. Each one must equal a ColumnName set in GetTableSchema, or reads and writes
    ''' miss the column.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and this field
        ''' supplies it; the column names themselves are all shared.
        ''' </summary>
        Public x As Integer

        Public Shared PK_PortalBASE As String = "PK_PortalBASE"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared IdProcedimento As String = "IdProcedimento"
        Public Shared IdEncargo As String = "IdEncargo"
        Public Shared RegistoDoASE As String = "RegistoDoASE"
        Public Shared IdRelacao As String = "IdRelacao"
        Public Shared Mes As String = "Mes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure

#End Region


End Class
#End Region

End Namespace
