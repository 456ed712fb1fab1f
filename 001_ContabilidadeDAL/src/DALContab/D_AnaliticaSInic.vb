' Maps rows of the D_AnaliticaSInic table to objects through the SubSonic ActiveRecord base class.
' The table's thirteen columns are described in a schema that is built once and registered with
' the provider named SubSonicProviderContabilidade. Every constructor first makes sure that schema
' exists, then either marks the object as new or fills it from the database by key or by a column
' match. The typed properties read and write column values by name through the Columns structure.
' Null numbers read as 0 and null dates read as 1 January 1900, and companion HasValue properties
' tell a real value from a null. The shared Insert and Update helpers build a fresh object, copy
' every argument into it and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
'''This is an ActiveRecord class which wraps the D_AnaliticaSInic table.
'''</summary>
<Serializable()> _
Public Class D_AnaliticaSInic
    Inherits ActiveRecord(Of D_AnaliticaSInic)
    #Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record. The schema is ensured first, then defaults are applied through
    ''' InitSetDefaults, and MarkNew flags the object so that a later Save treats it as a new row
    ''' rather than an existing one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Works like the parameterless constructor, with one difference: defaults are applied only
    ''' when useDatabaseDefaults is True, and then through ForceDefaults instead of SetDefaults.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Gives the constructors that want defaults a single place that calls the base SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value. Defaults are set before the load, so any column
    ''' the load fills replaces its default.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row found by matching columnName against columnValue. columnName is meant to be
    ''' one of the names held in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by Schema. It only builds the schema, and
    ''' the IsSchemaInitialized guard inside GetTableSchema turns repeated calls into a cheap check.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lazily initialized. The first access from any shared member builds and registers the schema
    ''' if no instance has done so yet, so CreateQuery and the typed column properties work before
    ''' any object is constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema stays Nothing until GetTableSchema has run once in the process.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the column list once and stores it in BaseSchema. The order in which columns are
    ''' added fixes their positions in schema.Columns, and the typed column properties further down
    ''' read by those positions. Adding, removing or reordering a column here therefore means
    ''' renumbering those properties as well.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The guard keeps a second call from creating a duplicate schema and registering it again
        ' with the provider.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_AnaliticaSInic", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty. Each column below is created against this schema,
            ' configured, and then appended in turn.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKAnaliticaSInic As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The primary key is an auto-incremented, non-nullable Int32, which is why Insert
            ' never assigns it.
            colvarPKAnaliticaSInic.ColumnName = "PK_AnaliticaSInic"
            colvarPKAnaliticaSInic.DataType = DbType.Int32
            colvarPKAnaliticaSInic.MaxLength = 0
            colvarPKAnaliticaSInic.AutoIncrement = True
            colvarPKAnaliticaSInic.IsNullable = False
            colvarPKAnaliticaSInic.IsPrimaryKey = True
            colvarPKAnaliticaSInic.IsForeignKey = False
            colvarPKAnaliticaSInic.IsReadOnly = False
            schema.Columns.Add(colvarPKAnaliticaSInic)

            ' Every column after the key is nullable. The integer columns use MaxLength 0 because
            ' a length does not apply to Int32.
            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarAnoEconomico)

            ' Although the FK_ columns are named like keys, they are declared with IsForeignKey
            ' False, so the class generates no related-table accessors for them.
            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKEscola)

            Dim colvarFKLancamentoPOCDeb As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKLancamentoPOCDeb.ColumnName = "FK_LancamentoPOCDeb"
            colvarFKLancamentoPOCDeb.DataType = DbType.Int32
            colvarFKLancamentoPOCDeb.MaxLength = 0
            colvarFKLancamentoPOCDeb.AutoIncrement = False
            colvarFKLancamentoPOCDeb.IsNullable = True
            colvarFKLancamentoPOCDeb.IsPrimaryKey = False
            colvarFKLancamentoPOCDeb.IsForeignKey = False
            colvarFKLancamentoPOCDeb.IsReadOnly = False
            schema.Columns.Add(colvarFKLancamentoPOCDeb)

            Dim colvarFKLancamentoPOCCred As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKLancamentoPOCCred.ColumnName = "FK_LancamentoPOCCred"
            colvarFKLancamentoPOCCred.DataType = DbType.Int32
            colvarFKLancamentoPOCCred.MaxLength = 0
            colvarFKLancamentoPOCCred.AutoIncrement = False
            colvarFKLancamentoPOCCred.IsNullable = True
            colvarFKLancamentoPOCCred.IsPrimaryKey = False
            colvarFKLancamentoPOCCred.IsForeignKey = False
            colvarFKLancamentoPOCCred.IsReadOnly = False
            schema.Columns.Add(colvarFKLancamentoPOCCred)

            Dim colvarFKContaPOCSaldoFinalDeb As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKContaPOCSaldoFinalDeb.ColumnName = "FK_ContaPOCSaldoFinalDeb"
            colvarFKContaPOCSaldoFinalDeb.DataType = DbType.Int32
            colvarFKContaPOCSaldoFinalDeb.MaxLength = 0
            colvarFKContaPOCSaldoFinalDeb.AutoIncrement = False
            colvarFKContaPOCSaldoFinalDeb.IsNullable = True
            colvarFKContaPOCSaldoFinalDeb.IsPrimaryKey = False
            colvarFKContaPOCSaldoFinalDeb.IsForeignKey = False
            colvarFKContaPOCSaldoFinalDeb.IsReadOnly = False
            schema.Columns.Add(colvarFKContaPOCSaldoFinalDeb)

            Dim colvarFKContaPOCSaldoFinalCred As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKContaPOCSaldoFinalCred.ColumnName = "FK_ContaPOCSaldoFinalCred"
            colvarFKContaPOCSaldoFinalCred.DataType = DbType.Int32
            colvarFKContaPOCSaldoFinalCred.MaxLength = 0
            colvarFKContaPOCSaldoFinalCred.AutoIncrement = False
            colvarFKContaPOCSaldoFinalCred.IsNullable = True
            colvarFKContaPOCSaldoFinalCred.IsPrimaryKey = False
            colvarFKContaPOCSaldoFinalCred.IsForeignKey = False
            colvarFKContaPOCSaldoFinalCred.IsReadOnly = False
            schema.Columns.Add(colvarFKContaPOCSaldoFinalCred)

            ' The audit columns come in pairs: a DateTime for when, and an AnsiString of at most
            ' 250 characters for who, for creation, modification and deletion.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' Schema and CreateQuery read the table through BaseSchema from this point on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnaliticaSInic", schema)
        End If
    End Sub
#End Region

#Region "Querys"
    ''' <summary>
    ''' Starts a SubSonic Query over this table. Going through Schema guarantees the schema is built
    ''' even when no instance exists yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props (fieldNames)"

    ''' <summary>
    ''' The key is read as a plain Integer, not as a Nullable, because the schema declares the
    ''' column non-nullable.
    ''' </summary>
    <XmlAttribute("PK_AnaliticaSInic")> _
    Public Property PK_AnaliticaSInic() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_AnaliticaSInic)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AnaliticaSInic, value)
        End Set
    End Property

    ''' <summary>
    ''' A null in the database reads as 0, so a stored 0 and a null look the same here. For example,
    ''' a row whose AnoEconomico is null gives AnoEconomico = 0 and AnoEconomicoHasValue = False.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Tells a real value apart from the 0 that AnoEconomico returns for null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            ' The current value is read first so that setting True on a column that already holds
            ' a value leaves that value alone.
            Dim mCurrentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            ' Setting False always writes a database null, whatever the column held before.
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same null-to-0 mapping as AnoEconomico. Check FK_EscolaHasValue before treating 0
    ''' as a stored value.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            ' Follows the same set rules as AnoEconomicoHasValue: False stores null, and True
            ' stores 0 only over a null.
            Dim mCurrentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null debit reference reads as 0. Use FK_LancamentoPOCDebHasValue to tell it from a stored
    ''' 0.
    ''' </summary>
    <XmlAttribute("FK_LancamentoPOCDeb")> _
    Public Property FK_LancamentoPOCDeb() As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_LancamentoPOCDeb), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_LancamentoPOCDeb, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_LancamentoPOCDebHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_LancamentoPOCDeb) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            ' Follows the same rules as the other HasValue setters: False writes null, and True
            ' fills 0 only when the column is null.
            Dim mCurrentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_LancamentoPOCDeb)
            If Not value Then
                SetColumnValue(Columns.FK_LancamentoPOCDeb, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                SetColumnValue(Columns.FK_LancamentoPOCDeb, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null credit reference reads as 0, just as its debit counterpart does.
    ''' </summary>
    <XmlAttribute("FK_LancamentoPOCCred")> _
    Public Property FK_LancamentoPOCCred() As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_LancamentoPOCCred), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_LancamentoPOCCred, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_LancamentoPOCCredHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_LancamentoPOCCred) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            Dim mCurrentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_LancamentoPOCCred)
            If Not value Then
                SetColumnValue(Columns.FK_LancamentoPOCCred, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                SetColumnValue(Columns.FK_LancamentoPOCCred, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null here reads as 0. FK_ContaPOCSaldoFinalDebHasValue is the only way to tell that null
    ''' from a stored 0.
    ''' </summary>
    <XmlAttribute("FK_ContaPOCSaldoFinalDeb")> _
    Public Property FK_ContaPOCSaldoFinalDeb() As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaPOCSaldoFinalDeb), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ContaPOCSaldoFinalDeb, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContaPOCSaldoFinalDebHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaPOCSaldoFinalDeb) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            Dim mCurrentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaPOCSaldoFinalDeb)
            If Not value Then
                SetColumnValue(Columns.FK_ContaPOCSaldoFinalDeb, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                SetColumnValue(Columns.FK_ContaPOCSaldoFinalDeb, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null here reads as 0, like the other integer columns. Check
    ''' FK_ContaPOCSaldoFinalCredHasValue before trusting a 0.
    ''' </summary>
    <XmlAttribute("FK_ContaPOCSaldoFinalCred")> _
    Public Property FK_ContaPOCSaldoFinalCred() As Integer
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaPOCSaldoFinalCred), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ContaPOCSaldoFinalCred, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContaPOCSaldoFinalCredHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaPOCSaldoFinalCred) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            Dim mCurrentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaPOCSaldoFinalCred)
            If Not value Then
                SetColumnValue(Columns.FK_ContaPOCSaldoFinalCred, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                SetColumnValue(Columns.FK_ContaPOCSaldoFinalCred, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null date reads as 1 January 1900. A stored 1900-01-01 therefore looks identical unless
    ''' CreatedOnHasValue is checked.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim mCurrentValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
                ' Setting True on a null date stores the same 1900-01-01 placeholder. It then
                ' reads back with CreatedOnHasValue True, no longer as a null.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion: a database null comes back directly as Nothing.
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
    ''' Uses the same 1900-01-01 placeholder for null as CreatedOn, and ModifiedOnHasValue separates
    ''' the two cases.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null ModifiedOn stores 1900-01-01, and an existing date is kept.
            Dim mCurrentValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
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
    ''' A null deletion date reads as 1900-01-01, so use DeletedOnHasValue to see whether a date was
    ''' actually stored.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn), New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same rules as the other date HasValue setters: False stores null, and
            ' True fills 1900-01-01 only over a null.
            Dim mCurrentValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not mCurrentValue IsNot Nothing Then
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

#Region "Methods"
    'No foreign key tables defined (0)

    'No ManyToMany tables defined (0)

    Public Shared Sub Insert(ByVal varAnoEconomico As Integer, ByVal varFK_Escola As Integer, ByVal varFK_LancamentoPOCDeb As Integer, ByVal varFK_LancamentoPOCCred As Integer, ByVal varFK_ContaPOCSaldoFinalDeb As Integer, ByVal varFK_ContaPOCSaldoFinalCred As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor marks the item as new, so the Save below inserts a row and
        ' the auto-incremented key is left to the database. Integer and DateTime arguments cannot
        ' be Nothing, so this helper cannot store a null in those columns. A caller passing
        ' Nothing gets 0 or DateTime.MinValue stored instead.
        Dim item As New D_AnaliticaSInic()

        item.AnoEconomico = varAnoEconomico

        item.FK_Escola = varFK_Escola

        item.FK_LancamentoPOCDeb = varFK_LancamentoPOCDeb

        item.FK_LancamentoPOCCred = varFK_LancamentoPOCCred

        item.FK_ContaPOCSaldoFinalDeb = varFK_ContaPOCSaldoFinalDeb

        item.FK_ContaPOCSaldoFinalCred = varFK_ContaPOCSaldoFinalCred

        ' The date arguments are written as given. Only strings can reach the database as null
        ' through this method.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request's user when an HttpContext
        ' exists, otherwise from the current thread's principal. This lets the same helper serve
        ' web and non-web callers.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPK_AnaliticaSInic As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_Escola As Integer, ByVal varFK_LancamentoPOCDeb As Integer, ByVal varFK_LancamentoPOCCred As Integer, ByVal varFK_ContaPOCSaldoFinalDeb As Integer, ByVal varFK_ContaPOCSaldoFinalCred As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Updates a row without reading it first. A fresh object receives the key and every column
        ' value, and IsNew is cleared before saving. Every column is overwritten, so a caller that
        ' wants to keep, say, CreatedOn must pass in its current value.
        Dim item As New D_AnaliticaSInic()

        ' The key chosen here decides which row the save targets.
        item.PK_AnaliticaSInic = varPK_AnaliticaSInic

        item.AnoEconomico = varAnoEconomico

        item.FK_Escola = varFK_Escola

        item.FK_LancamentoPOCDeb = varFK_LancamentoPOCDeb

        item.FK_LancamentoPOCCred = varFK_LancamentoPOCCred

        item.FK_ContaPOCSaldoFinalDeb = varFK_ContaPOCSaldoFinalDeb

        item.FK_ContaPOCSaldoFinalCred = varFK_ContaPOCSaldoFinalCred

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The parameterless constructor called MarkNew. Without this line, Save would treat the
        ' object as a new row instead of updating the row with the given key.
        item.IsNew = False

        ' The user name comes from the same source as in Insert: the web request's user if
        ' present, otherwise the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Position 0 is the first column added in GetTableSchema. All of these typed accessors depend
    ''' on that insertion order.
    ''' </summary>
    Public Shared ReadOnly Property PK_AnaliticaSInicColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_LancamentoPOCDebColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_LancamentoPOCCredColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContaPOCSaldoFinalDebColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContaPOCSaldoFinalCredColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' Positions 7 through 12 are the audit columns, in the order CreatedOn, CreatedBy, ModifiedOn,
    ''' ModifiedBy, DeletedOn, DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Position 12 is the last of the thirteen columns built in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used as keys by GetColumnValue and SetColumnValue. Each one must
    ''' match the ColumnName given to the same column in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A VB Structure must declare at least one instance member, and every name below is
        ''' Shared, so this field meets that rule.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_AnaliticaSInic As String = "PK_AnaliticaSInic"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared FK_LancamentoPOCDeb As String = "FK_LancamentoPOCDeb"
        Public Shared FK_LancamentoPOCCred As String = "FK_LancamentoPOCCred"
        Public Shared FK_ContaPOCSaldoFinalDeb As String = "FK_ContaPOCSaldoFinalDeb"
        Public Shared FK_ContaPOCSaldoFinalCred As String = "FK_ContaPOCSaldoFinalCred"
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
