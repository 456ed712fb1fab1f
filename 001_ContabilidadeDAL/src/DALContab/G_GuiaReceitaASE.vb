' Maps one row of the dbo table G_GuiaReceitaASE, reached through the
' SubSonicProviderContabilidade provider, onto a SubSonic ActiveRecord object. Every constructor
' first builds a shared, in-memory column schema once and registers it with the provider, and
' later queries and the typed column accessors read from it. Instance properties read and write
' row values by the column-name constants in the nested Columns structure. Nullable database
' columns are shown as plain values with a fallback (0, 0.0 or 1 Jan 1900), and a companion
' HasValue property tells a stored value from NULL. Shared Insert and Update build a record from
' arguments and save it under the current web or thread user name.
Imports System
Imports SubSonic
Imports System.Data
Imports System.Xml.Serialization
Imports System.Web

Namespace DALContab
''' <summary>
''' ActiveRecord class which wraps the G_GuiaReceitaASE table.
''' </summary>
<Serializable()> _
Partial Public Class G_GuiaReceitaASE
    Inherits ActiveRecord(Of G_GuiaReceitaASE)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record. The schema is prepared first so that SetDefaults and MarkNew can
    ''' work against a known column list, and MarkNew makes the next Save an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Creates an unsaved record without calling SetDefaults. When useDatabaseDefaults is True,
    ''' ForceDefaults applies defaults instead; when it is False, neither default routine runs.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' A single call point for SetDefaults, shared by the default, key and column-value
    ''' constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Builds the schema, applies defaults, then loads the row whose primary key PK_GuiaReceitaASE
    ''' matches keyID. Loaded values replace the defaults because LoadByKey runs last.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching one column against a value. columnName is expected to be one of the
    ''' Columns constants, so it names a column that GetTableSchema declared.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Each constructor calls this before touching column values. Through the IsSchemaInitialized
    ''' guard in GetTableSchema, only the first call does any work.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor  "
    ''' <summary>
    ''' Returns the shared table schema and builds it on first access. This lets shared members such
    ''' as CreateQuery and the typed column properties work before any instance has been created.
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
    ''' Declares the table's 18 columns in a fixed order, stores the result in BaseSchema and
    ''' registers it with the provider. The order in which columns are added sets the indexes used
    ''' by the typed column properties below, so a column added, removed or moved here must be
    ''' matched there.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Skips the rebuild once the schema exists, so repeated constructor calls do not
        ' re-register the table with the provider.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim tableDef As TableSchema.Table = New TableSchema.Table("G_GuiaReceitaASE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Starts with an empty column collection. Each block below adds one column, so
            ' collection index n is the (n+1)th block.
            tableDef.Columns = New TableSchema.TableColumnCollection()
            tableDef.SchemaName = "dbo"
            'columns
            Dim colvarPK_GuiaReceitaASE As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            ' Index 0 is the identity key. Because it is AutoIncrement and not nullable, Insert
            ' leaves it unset and the database supplies it, while Update has to be given it to
            ' find the row.
            colvarPK_GuiaReceitaASE.ColumnName = "PK_GuiaReceitaASE"
            colvarPK_GuiaReceitaASE.DataType = DbType.Int32
            colvarPK_GuiaReceitaASE.MaxLength = 0
            colvarPK_GuiaReceitaASE.AutoIncrement = True
            colvarPK_GuiaReceitaASE.IsNullable = False
            colvarPK_GuiaReceitaASE.IsPrimaryKey = True
            colvarPK_GuiaReceitaASE.IsForeignKey = False
            colvarPK_GuiaReceitaASE.IsReadOnly = False
            tableDef.Columns.Add(colvarPK_GuiaReceitaASE)

            ' Index 1. Like every column after the key, it is nullable, which is why its property
            ' has a HasValue companion.
            Dim colvarFK_GuiaReceita As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarFK_GuiaReceita.ColumnName = "FK_GuiaReceita"
            colvarFK_GuiaReceita.DataType = DbType.Int32
            colvarFK_GuiaReceita.MaxLength = 0
            colvarFK_GuiaReceita.AutoIncrement = False
            colvarFK_GuiaReceita.IsNullable = True
            colvarFK_GuiaReceita.IsPrimaryKey = False
            ' Only the primary-key flag is set in this schema, and no column is marked as a
            ' foreign key, whatever its name suggests.
            colvarFK_GuiaReceita.IsForeignKey = False
            colvarFK_GuiaReceita.IsReadOnly = False
            tableDef.Columns.Add(colvarFK_GuiaReceita)

            Dim colvarFK_SetorAse As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarFK_SetorAse.ColumnName = "FK_SetorAse"
            colvarFK_SetorAse.DataType = DbType.Int32
            colvarFK_SetorAse.MaxLength = 0
            colvarFK_SetorAse.AutoIncrement = False
            colvarFK_SetorAse.IsNullable = True
            colvarFK_SetorAse.IsPrimaryKey = False
            colvarFK_SetorAse.IsForeignKey = False
            colvarFK_SetorAse.IsReadOnly = False
            tableDef.Columns.Add(colvarFK_SetorAse)

            ' Index 3 is a non-Unicode string (AnsiString) declared with a length of 100. Integer,
            ' double and date columns use MaxLength 0 because no length applies to them.
            Dim colvarNomeSetorAse As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarNomeSetorAse.ColumnName = "NomeSetorAse"
            colvarNomeSetorAse.DataType = DbType.AnsiString
            colvarNomeSetorAse.MaxLength = 100
            colvarNomeSetorAse.AutoIncrement = False
            colvarNomeSetorAse.IsNullable = True
            colvarNomeSetorAse.IsPrimaryKey = False
            colvarNomeSetorAse.IsForeignKey = False
            colvarNomeSetorAse.IsReadOnly = False
            tableDef.Columns.Add(colvarNomeSetorAse)

            ' Index 4 is an AnsiString column with a declared length of 50.
            Dim colvarCodigoSubSetorAse As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarCodigoSubSetorAse.ColumnName = "CodigoSubSetorAse"
            colvarCodigoSubSetorAse.DataType = DbType.AnsiString
            colvarCodigoSubSetorAse.MaxLength = 50
            colvarCodigoSubSetorAse.AutoIncrement = False
            colvarCodigoSubSetorAse.IsNullable = True
            colvarCodigoSubSetorAse.IsPrimaryKey = False
            colvarCodigoSubSetorAse.IsForeignKey = False
            colvarCodigoSubSetorAse.IsReadOnly = False
            tableDef.Columns.Add(colvarCodigoSubSetorAse)

            ' Index 5 holds a nullable integer.
            Dim colvarCodigoInterno As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarCodigoInterno.ColumnName = "CodigoInterno"
            colvarCodigoInterno.DataType = DbType.Int32
            colvarCodigoInterno.MaxLength = 0
            colvarCodigoInterno.AutoIncrement = False
            colvarCodigoInterno.IsNullable = True
            colvarCodigoInterno.IsPrimaryKey = False
            colvarCodigoInterno.IsForeignKey = False
            colvarCodigoInterno.IsReadOnly = False
            tableDef.Columns.Add(colvarCodigoInterno)

            ' Index 6 holds a nullable integer.
            Dim colvarNumPropDREASE As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarNumPropDREASE.ColumnName = "NumPropDREASE"
            colvarNumPropDREASE.DataType = DbType.Int32
            colvarNumPropDREASE.MaxLength = 0
            colvarNumPropDREASE.AutoIncrement = False
            colvarNumPropDREASE.IsNullable = True
            colvarNumPropDREASE.IsPrimaryKey = False
            colvarNumPropDREASE.IsForeignKey = False
            colvarNumPropDREASE.IsReadOnly = False
            tableDef.Columns.Add(colvarNumPropDREASE)

            ' Index 7 holds a nullable integer.
            Dim colvarFK_ReceitaNC As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarFK_ReceitaNC.ColumnName = "FK_ReceitaNC"
            colvarFK_ReceitaNC.DataType = DbType.Int32
            colvarFK_ReceitaNC.MaxLength = 0
            colvarFK_ReceitaNC.AutoIncrement = False
            colvarFK_ReceitaNC.IsNullable = True
            colvarFK_ReceitaNC.IsPrimaryKey = False
            colvarFK_ReceitaNC.IsForeignKey = False
            colvarFK_ReceitaNC.IsReadOnly = False
            tableDef.Columns.Add(colvarFK_ReceitaNC)

            ' Index 8 holds a nullable integer. The column name has no underscore after FK, and
            ' the property and constant repeat that spelling exactly.
            Dim colvarFKTipoMovimentoFolhaCofreASE As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarFKTipoMovimentoFolhaCofreASE.ColumnName = "FKTipoMovimentoFolhaCofreASE"
            colvarFKTipoMovimentoFolhaCofreASE.DataType = DbType.Int32
            colvarFKTipoMovimentoFolhaCofreASE.MaxLength = 0
            colvarFKTipoMovimentoFolhaCofreASE.AutoIncrement = False
            colvarFKTipoMovimentoFolhaCofreASE.IsNullable = True
            colvarFKTipoMovimentoFolhaCofreASE.IsPrimaryKey = False
            colvarFKTipoMovimentoFolhaCofreASE.IsForeignKey = False
            colvarFKTipoMovimentoFolhaCofreASE.IsReadOnly = False
            tableDef.Columns.Add(colvarFKTipoMovimentoFolhaCofreASE)

            ' Index 9 is an AnsiString column with a declared length of 50.
            Dim colvarClassificacaoReceita As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarClassificacaoReceita.ColumnName = "ClassificacaoReceita"
            colvarClassificacaoReceita.DataType = DbType.AnsiString
            colvarClassificacaoReceita.MaxLength = 50
            colvarClassificacaoReceita.AutoIncrement = False
            colvarClassificacaoReceita.IsNullable = True
            colvarClassificacaoReceita.IsPrimaryKey = False
            colvarClassificacaoReceita.IsForeignKey = False
            colvarClassificacaoReceita.IsReadOnly = False
            tableDef.Columns.Add(colvarClassificacaoReceita)

            ' Index 10 is stored as a double-precision floating-point value, so amounts in this
            ' column are not exact decimals.
            Dim colvarValorSase As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarValorSase.ColumnName = "ValorSase"
            colvarValorSase.DataType = DbType.Double
            colvarValorSase.MaxLength = 0
            colvarValorSase.AutoIncrement = False
            colvarValorSase.IsNullable = True
            colvarValorSase.IsPrimaryKey = False
            colvarValorSase.IsForeignKey = False
            colvarValorSase.IsReadOnly = False
            tableDef.Columns.Add(colvarValorSase)

            ' Index 11 is the first of the six audit columns (created, modified and deleted, each
            ' with a date and a user name). They are ordinary nullable columns in this schema.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tableDef.Columns.Add(colvarCreatedOn)

            ' Index 12 is an AnsiString column with a declared length of 250, the same as the
            ' other two user-name audit columns.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tableDef.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tableDef.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tableDef.Columns.Add(colvarModifiedBy)

            ' Index 15 is a nullable date. The record is deleted as far as this column goes only
            ' if it is written; nothing in this file filters on it.
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tableDef.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tableDef.Columns.Add(colvarDeletedBy)

            ' Index 17 is the last column. It is appended after the audit columns, so its typed
            ' accessor uses Schema.Columns(17).
            Dim colvarFK_GuiaCompReceita As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
            colvarFK_GuiaCompReceita.ColumnName = "FK_GuiaCompReceita"
            colvarFK_GuiaCompReceita.DataType = DbType.Int32
            colvarFK_GuiaCompReceita.MaxLength = 0
            colvarFK_GuiaCompReceita.AutoIncrement = False
            colvarFK_GuiaCompReceita.IsNullable = True
            colvarFK_GuiaCompReceita.IsPrimaryKey = False
            colvarFK_GuiaCompReceita.IsForeignKey = False
            colvarFK_GuiaCompReceita.IsReadOnly = False
            tableDef.Columns.Add(colvarFK_GuiaCompReceita)

            ' Publishes the finished schema. From here on the Schema property returns it without
            ' calling SetSQLProps again.
            BaseSchema = tableDef
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaReceitaASE", tableDef)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query bound to this table's schema. Because it goes through Schema, the
    ''' schema is built first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' The identity key as a plain Integer. It has no HasValue companion because the column is
    ''' declared not nullable.
    ''' </summary>
    <XmlAttribute("PK_GuiaReceitaASE")> _
    Public Property PK_GuiaReceitaASE() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GuiaReceitaASE)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_GuiaReceitaASE, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the nullable column as a plain Integer. A NULL in the row reads as 0, so 0 alone
    ''' cannot tell a stored zero from a missing value; FK_GuiaReceitaHasValue makes that
    ''' distinction.
    ''' </summary>
    <XmlAttribute("FK_GuiaReceita")> _
    Public Property [FK_GuiaReceita]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaReceita)
            ' Worked case: a row with NULL here returns 0, and a row storing 42 returns 42.
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a non-null Integer. Assigning this property can never put NULL back;
            ' only FK_GuiaReceitaHasValue = False does that.
            SetColumnValue(Columns.FK_GuiaReceita, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the column holds a non-null value. It is excluded from XML serialization, so
    ''' serialized output carries only the value, and a NULL is written as 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [FK_GuiaReceitaHasValue]() As Boolean
        Get
            ' A Nullable(Of Integer) with no value compares as Nothing, so a NULL column reads
            ' False here.
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaReceita) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that setting True does not overwrite a value
            ' already stored.
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaReceita)
            ' Setting False clears the column to NULL no matter what it held before.
            If value = False Then
                SetColumnValue(Columns.FK_GuiaReceita, Nothing)
            ElseIf value And Not val.HasValue Then
                ' Setting True on a NULL column stores 0. Setting True on a column that already
                ' holds, say, 42 changes nothing. After either case the getter reports True.
                SetColumnValue(Columns.FK_GuiaReceita, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as FK_GuiaReceita: NULL reads as 0, and the paired HasValue property tells the
    ''' two apart.
    ''' </summary>
    <XmlAttribute("FK_SetorAse")> _
    Public Property [FK_SetorAse]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_SetorAse)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_SetorAse, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [FK_SetorAseHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_SetorAse) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_SetorAse)
            If value = False Then
                SetColumnValue(Columns.FK_SetorAse, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_SetorAse, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns need no fallback. A NULL is read as whatever GetColumnValue(Of String) gives
    ''' for it, and there is no HasValue companion.
    ''' </summary>
    <XmlAttribute("NomeSetorAse")> _
    Public Property [NomeSetorAse]() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeSetorAse)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeSetorAse, value)
        End Set
    End Property

    <XmlAttribute("CodigoSubSetorAse")> _
    Public Property [CodigoSubSetorAse]() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoSubSetorAse)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoSubSetorAse, value)
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0. Check CodigoInternoHasValue before treating 0 as a real code.
    ''' </summary>
    <XmlAttribute("CodigoInterno")> _
    Public Property [CodigoInterno]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodigoInterno, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [CodigoInternoHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
            If value = False Then
                SetColumnValue(Columns.CodigoInterno, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.CodigoInterno, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0, and NumPropDREASEHasValue tells a stored zero from NULL.
    ''' </summary>
    <XmlAttribute("NumPropDREASE")> _
    Public Property [NumPropDREASE]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumPropDREASE)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumPropDREASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [NumPropDREASEHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.NumPropDREASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumPropDREASE)
            If value = False Then
                SetColumnValue(Columns.NumPropDREASE, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.NumPropDREASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0, and FK_ReceitaNCHasValue tells a stored zero from NULL.
    ''' </summary>
    <XmlAttribute("FK_ReceitaNC")> _
    Public Property [FK_ReceitaNC]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNC)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReceitaNC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [FK_ReceitaNCHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNC) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNC)
            If value = False Then
                SetColumnValue(Columns.FK_ReceitaNC, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_ReceitaNC, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0, and FKTipoMovimentoFolhaCofreASEHasValue tells a stored zero from NULL.
    ''' </summary>
    <XmlAttribute("FKTipoMovimentoFolhaCofreASE")> _
    Public Property [FKTipoMovimentoFolhaCofreASE]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FKTipoMovimentoFolhaCofreASE)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FKTipoMovimentoFolhaCofreASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [FKTipoMovimentoFolhaCofreASEHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FKTipoMovimentoFolhaCofreASE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FKTipoMovimentoFolhaCofreASE)
            If value = False Then
                SetColumnValue(Columns.FKTipoMovimentoFolhaCofreASE, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FKTipoMovimentoFolhaCofreASE, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain string pass-through. The declared length of 50 comes from the schema above.
    ''' </summary>
    <XmlAttribute("ClassificacaoReceita")> _
    Public Property [ClassificacaoReceita]() As String
        Get
            Return GetColumnValue(Of String)(Columns.ClassificacaoReceita)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ClassificacaoReceita, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL amount reads as 0.0, so totals computed from this property count missing amounts as
    ''' zero. Use ValorSaseHasValue to leave them out.
    ''' </summary>
    <XmlAttribute("ValorSase")> _
    Public Property [ValorSase]() As Double
        Get
            Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorSase)
            If Not val.HasValue Then
                Return 0.0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorSase, value)
        End Set
    End Property

    ''' <summary>
    ''' Same contract as the other HasValue properties: False clears to NULL, and True fills a NULL
    ''' with zero while leaving an existing amount alone.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [ValorSaseHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.ValorSase) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorSase)
            If value = False Then
                SetColumnValue(Columns.ValorSase, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.ValorSase, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A NULL date reads as 1 January 1900 rather than Date.MinValue. Code that compares dates
    ''' should test CreatedOnHasValue instead of relying on that fallback.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property [CreatedOn]() As Date
        Get
            Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not val.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return val.Value 'The value to return.
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a NULL date stores 1 January 1900, the same value the getter returns for
    ''' NULL, so the visible value does not change while the column stops being NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' User-name audit text, passed through unchanged.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property [CreatedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Same 1 January 1900 fallback for NULL as CreatedOn; ModifiedOnHasValue distinguishes the
    ''' two.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property [ModifiedOn]() As Date
        Get
            Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not val.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return val.Value 'The value to return.
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' User-name audit text, passed through unchanged.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property [ModifiedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Same 1 January 1900 fallback for NULL. A row that was never marked deleted still reads a
    ''' date here, so test DeletedOnHasValue.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property [DeletedOn]() As Date
        Get
            Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If Not val.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return val.Value 'The value to return.
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [DeletedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' User-name audit text, passed through unchanged.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property [DeletedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0. Because this column was appended last, it is also the last argument of
    ''' Insert and Update.
    ''' </summary>
    <XmlAttribute("FK_GuiaCompReceita")> _
    Public Property [FK_GuiaCompReceita]() As Integer
        Get
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompReceita)
            If Not val.HasValue Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaCompReceita, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears to NULL, and True fills a NULL with 0 without touching an existing value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [FK_GuiaCompReceitaHasValue]() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompReceita) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompReceita)
            If value = False Then
                SetColumnValue(Columns.FK_GuiaCompReceita, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_GuiaCompReceita, 0)
            End If
        End Set
    End Property

#End Region

#Region "ActiveRecord Support Methods"

    ''' <summary>
    ''' Inserts one row from positional arguments in schema order, leaving out the identity key.
    ''' Every Integer, Double and Date argument passes through a property setter that stores a
    ''' non-null value, so those columns are written as 0 or as the given date, never NULL, unless
    ''' they are cleared afterwards through a HasValue property.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_GuiaReceita As Integer, ByVal varFK_SetorAse As Integer, ByVal varNomeSetorAse As String, ByVal varCodigoSubSetorAse As String, ByVal varCodigoInterno As Integer, ByVal varNumPropDREASE As Integer, ByVal varFK_ReceitaNC As Integer, ByVal varFKTipoMovimentoFolhaCofreASE As Integer, ByVal varClassificacaoReceita As String, ByVal varValorSase As Double, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String, ByVal varFK_GuiaCompReceita As Integer)
        ' The default constructor marks the record as new, so the Save below inserts rather than
        ' updates.
        Dim item As New G_GuiaReceitaASE()

        item.FK_GuiaReceita = varFK_GuiaReceita

        item.FK_SetorAse = varFK_SetorAse

        item.NomeSetorAse = varNomeSetorAse

        item.CodigoSubSetorAse = varCodigoSubSetorAse

        item.CodigoInterno = varCodigoInterno

        item.NumPropDREASE = varNumPropDREASE

        item.FK_ReceitaNC = varFK_ReceitaNC

        item.FKTipoMovimentoFolhaCofreASE = varFKTipoMovimentoFolhaCofreASE

        item.ClassificacaoReceita = varClassificacaoReceita

        item.ValorSase = varValorSase

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.FK_GuiaCompReceita = varFK_GuiaCompReceita

        ' Outside a web request there is no HttpContext, so the user name for Save comes from the
        ' current thread's principal instead.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites an existing row identified by varPK_GuiaReceitaASE without reading it first. Each
    ''' column set below takes its value from the arguments, so a caller must pass the current
    ''' values of columns it does not mean to change. Nullable numeric and date columns are written
    ''' non-null, as in Insert.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_GuiaReceitaASE As Integer, ByVal varFK_GuiaReceita As Integer, ByVal varFK_SetorAse As Integer, ByVal varNomeSetorAse As String, ByVal varCodigoSubSetorAse As String, ByVal varCodigoInterno As Integer, ByVal varNumPropDREASE As Integer, ByVal varFK_ReceitaNC As Integer, ByVal varFKTipoMovimentoFolhaCofreASE As Integer, ByVal varClassificacaoReceita As String, ByVal varValorSase As Double, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String, ByVal varFK_GuiaCompReceita As Integer)
        Dim item As New G_GuiaReceitaASE()

        ' The key chooses which row is updated. It has to match an existing row for the update to
        ' affect anything.
        item.PK_GuiaReceitaASE = varPK_GuiaReceitaASE

        item.FK_GuiaReceita = varFK_GuiaReceita

        item.FK_SetorAse = varFK_SetorAse

        item.NomeSetorAse = varNomeSetorAse

        item.CodigoSubSetorAse = varCodigoSubSetorAse

        item.CodigoInterno = varCodigoInterno

        item.NumPropDREASE = varNumPropDREASE

        item.FK_ReceitaNC = varFK_ReceitaNC

        item.FKTipoMovimentoFolhaCofreASE = varFKTipoMovimentoFolhaCofreASE

        item.ClassificacaoReceita = varClassificacaoReceita

        item.ValorSase = varValorSase

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.FK_GuiaCompReceita = varFK_GuiaCompReceita

        ' The default constructor marked the record as new. Clearing IsNew makes Save issue an
        ' update for this key instead of inserting a new row.
        item.IsNew = False

        ' Takes the user name the same way as Insert: from the web request when there is one,
        ' otherwise from the thread principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"
    ''' <summary>
    ''' Returns column metadata by position. Index 0 is valid only while the key remains the first
    ''' column added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_GuiaReceitaASEColumn() As TableSchema.TableColumn
        Get
            ' Reading Schema builds the schema on first use, so this property works without an
            ' instance.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
        Get
            ' Index 1 matches the second column added in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_SetorAseColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeSetorAseColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoSubSetorAseColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoInternoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property NumPropDREASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ReceitaNCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property FKTipoMovimentoFolhaCofreASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ClassificacaoReceitaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ValorSaseColumn() As TableSchema.TableColumn
        Get
            ' Index 10 matches the eleventh column added in GetTableSchema, the double-precision
            ' amount.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaCompReceitaColumn() As TableSchema.TableColumn
        Get
            ' Index 17 matches the last column added. Adding a column before it in GetTableSchema
            ' would shift this index.
            Return Schema.Columns(17)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column-name strings that the properties, constructors and queries use as keys.
    ''' Each string must match the ColumnName given in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one non-shared member, and this field is
        ''' there to meet that rule.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are shared fields, not constants, so they are read at run time by name lookup.
        ''' Changing one breaks every property that uses it.
        ''' </summary>
        Public Shared PK_GuiaReceitaASE As String = "PK_GuiaReceitaASE"
        Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"
        Public Shared FK_SetorAse As String = "FK_SetorAse"
        Public Shared NomeSetorAse As String = "NomeSetorAse"
        Public Shared CodigoSubSetorAse As String = "CodigoSubSetorAse"
        Public Shared CodigoInterno As String = "CodigoInterno"
        Public Shared NumPropDREASE As String = "NumPropDREASE"
        Public Shared FK_ReceitaNC As String = "FK_ReceitaNC"
        Public Shared FKTipoMovimentoFolhaCofreASE As String = "FKTipoMovimentoFolhaCofreASE"
        Public Shared ClassificacaoReceita As String = "ClassificacaoReceita"
        Public Shared ValorSase As String = "ValorSase"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared FK_GuiaCompReceita As String = "FK_GuiaCompReceita"
    End Structure

#End Region
End Class
End Namespace
