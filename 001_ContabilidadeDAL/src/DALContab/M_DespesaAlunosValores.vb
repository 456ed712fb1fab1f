' Wraps one row of the dbo table M_DespesaAlunosValores as a SubSonic ActiveRecord and reaches it
' through the provider named SubSonicProviderContabilidade. Every constructor first calls
' SetSQLProps, which builds the table schema unless IsSchemaInitialized is already set, then
' stores it in BaseSchema and registers it with the provider. Only after that does a constructor
' apply defaults, load a row or mark the record new. The typed properties read and write column
' values by the names in the Columns structure, and each nullable column gets a companion HasValue
' flag. The shared Insert and Update methods fill a fresh instance and save it under the current
' user's name.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_DespesaAlunosValores table.
''' </summary>
<Serializable()> _
Public Class M_DespesaAlunosValores
    Inherits ActiveRecord(Of M_DespesaAlunosValores)

#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Builds a blank record in this order: schema, then defaults from SetDefaults, then MarkNew.
    ''' The Update method below sets IsNew to False to make Save update instead, so a record made
    ''' here is the one that gets inserted.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Sets no defaults when useDatabaseDefaults is False, because InitSetDefaults is not called on
    ''' this path. When it is True, ForceDefaults is used instead of SetDefaults. The record is
    ''' marked new either way.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Only forwards to SetDefaults so that the constructors share a single call site for default
    ''' values.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Runs the schema setup before LoadByKey because the load needs BaseSchema to know the table
    ''' and its key column. The record is not marked new here, so saving it after a load follows the
    ''' state the load leaves.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' The columnName argument is looked up against the schema, so pass one of the strings in the
    ''' Columns structure, for example Columns.Nome. The schema setup and defaults run before the
    ''' load, as in the key constructor.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first. It is Shared because the schema belongs to the type and
    ''' is shared by all instances, not by one record.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily. A shared caller such as CreateQuery or a typed column property can
    ''' run before any instance exists, so the getter runs SetSQLProps itself whenever BaseSchema is
    ''' still Nothing.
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
    ''' The order of the Columns.Add calls sets the column indexes that the typed column properties
    ''' read by number. PK_DespesaAlunosValores is added first and DeletedBy is added fifteenth, so
    ''' ValorColumn, the seventh added, reads Schema.Columns(6). Inserting or moving a column here
    ''' shifts every later index, so those properties must change with it.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tableDef As New TableSchema.Table("M_DespesaAlunosValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tableDef.Columns = New TableSchema.TableColumnCollection()
            tableDef.SchemaName = "dbo"

            ' This is the only column marked as primary key and auto-increment, and the only one
            ' that does not allow NULL. Its value is expected to come from the database on insert
            ' rather than from the caller.
            Dim colvarPK_DespesaAlunosValores As New TableSchema.TableColumn(tableDef)
            colvarPK_DespesaAlunosValores.ColumnName = "PK_DespesaAlunosValores"
            colvarPK_DespesaAlunosValores.DataType = DbType.Int32
            colvarPK_DespesaAlunosValores.MaxLength = 0
            colvarPK_DespesaAlunosValores.AutoIncrement = True
            colvarPK_DespesaAlunosValores.IsNullable = False
            colvarPK_DespesaAlunosValores.IsPrimaryKey = True
            colvarPK_DespesaAlunosValores.IsForeignKey = False
            colvarPK_DespesaAlunosValores.IsReadOnly = False

            tableDef.Columns.Add(colvarPK_DespesaAlunosValores)

            ' Although the name suggests a foreign key, IsForeignKey is set to False, as it is for
            ' every column in this table. Like every column after the key, it allows NULL.
            Dim colvarFK_DespesaAluno As New TableSchema.TableColumn(tableDef)
            colvarFK_DespesaAluno.ColumnName = "FK_DespesaAluno"
            colvarFK_DespesaAluno.DataType = DbType.Int32
            colvarFK_DespesaAluno.MaxLength = 0
            colvarFK_DespesaAluno.AutoIncrement = False
            colvarFK_DespesaAluno.IsNullable = True
            colvarFK_DespesaAluno.IsPrimaryKey = False
            colvarFK_DespesaAluno.IsForeignKey = False
            colvarFK_DespesaAluno.IsReadOnly = False

            tableDef.Columns.Add(colvarFK_DespesaAluno)

            ' AnsiString columns are non-Unicode text. The length limits used here are 60 for
            ' AnoTurma, 255 for Nome and 250 for each of the *By audit columns.
            Dim colvarAnoTurma As New TableSchema.TableColumn(tableDef)
            colvarAnoTurma.ColumnName = "AnoTurma"
            colvarAnoTurma.DataType = DbType.AnsiString
            colvarAnoTurma.MaxLength = 60
            colvarAnoTurma.AutoIncrement = False
            colvarAnoTurma.IsNullable = True
            colvarAnoTurma.IsPrimaryKey = False
            colvarAnoTurma.IsForeignKey = False
            colvarAnoTurma.IsReadOnly = False

            tableDef.Columns.Add(colvarAnoTurma)

            Dim colvarNome As New TableSchema.TableColumn(tableDef)
            colvarNome.ColumnName = "Nome"
            colvarNome.DataType = DbType.AnsiString
            colvarNome.MaxLength = 255
            colvarNome.AutoIncrement = False
            colvarNome.IsNullable = True
            colvarNome.IsPrimaryKey = False
            colvarNome.IsForeignKey = False
            colvarNome.IsReadOnly = False

            tableDef.Columns.Add(colvarNome)

            Dim colvarNumProcesso As New TableSchema.TableColumn(tableDef)
            colvarNumProcesso.ColumnName = "NumProcesso"
            colvarNumProcesso.DataType = DbType.Int32
            colvarNumProcesso.MaxLength = 0
            colvarNumProcesso.AutoIncrement = False
            colvarNumProcesso.IsNullable = True
            colvarNumProcesso.IsPrimaryKey = False
            colvarNumProcesso.IsForeignKey = False
            colvarNumProcesso.IsReadOnly = False

            tableDef.Columns.Add(colvarNumProcesso)

            Dim colvarFkAluno As New TableSchema.TableColumn(tableDef)
            colvarFkAluno.ColumnName = "FkAluno"
            colvarFkAluno.DataType = DbType.Int32
            colvarFkAluno.MaxLength = 0
            colvarFkAluno.AutoIncrement = False
            colvarFkAluno.IsNullable = True
            colvarFkAluno.IsPrimaryKey = False
            colvarFkAluno.IsForeignKey = False
            colvarFkAluno.IsReadOnly = False

            tableDef.Columns.Add(colvarFkAluno)

            ' Valor is the only floating-point column in the table, so it is mapped as
            ' DbType.Double rather than a decimal type.
            Dim colvarValor As New TableSchema.TableColumn(tableDef)
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False

            tableDef.Columns.Add(colvarValor)

            Dim colvarFkEncargo As New TableSchema.TableColumn(tableDef)
            colvarFkEncargo.ColumnName = "FkEncargo"
            colvarFkEncargo.DataType = DbType.Int32
            colvarFkEncargo.MaxLength = 0
            colvarFkEncargo.AutoIncrement = False
            colvarFkEncargo.IsNullable = True
            colvarFkEncargo.IsPrimaryKey = False
            colvarFkEncargo.IsForeignKey = False
            colvarFkEncargo.IsReadOnly = False

            tableDef.Columns.Add(colvarFkEncargo)

            Dim colvarFkFornecedor As New TableSchema.TableColumn(tableDef)
            colvarFkFornecedor.ColumnName = "FkFornecedor"
            colvarFkFornecedor.DataType = DbType.Int32
            colvarFkFornecedor.MaxLength = 0
            colvarFkFornecedor.AutoIncrement = False
            colvarFkFornecedor.IsNullable = True
            colvarFkFornecedor.IsPrimaryKey = False
            colvarFkFornecedor.IsForeignKey = False
            colvarFkFornecedor.IsReadOnly = False

            tableDef.Columns.Add(colvarFkFornecedor)

            ' The six audit columns, CreatedOn through DeletedBy, are ordinary nullable columns in
            ' this schema. All of their values come from the properties or from the Insert and
            ' Update arguments.
            Dim colvarCreatedOn As New TableSchema.TableColumn(tableDef)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False

            tableDef.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(tableDef)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False

            tableDef.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(tableDef)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False

            tableDef.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(tableDef)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            tableDef.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(tableDef)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False

            tableDef.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(tableDef)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False

            tableDef.Columns.Add(colvarDeletedBy)

            ' BaseSchema is assigned before the provider registration, so the Schema getter
            ' returns this table definition from this point on.
            BaseSchema = tableDef
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_DespesaAlunosValores", tableDef)
        End If
    End Sub

    ''' <summary>
    ''' Returns a new Query over this table, and builds the schema first through the Schema getter
    ''' if nothing has built it yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"
    ''' <summary>
    ''' The key is read as a plain Integer, without a HasValue companion, because the column does
    ''' not allow NULL.
    ''' </summary>
    <XmlAttribute("PK_DespesaAlunosValores")> _
    Public Property PK_DespesaAlunosValores() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DespesaAlunosValores)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DespesaAlunosValores, value)
        End Set
    End Property
    <XmlAttribute("FK_DespesaAluno")> _
    Public Property FK_DespesaAluno() As Integer
        Get
            ' In a property typed As Integer, Return Nothing yields 0. A NULL column and a stored
            ' 0 therefore read the same here, and FK_DespesaAlunoHasValue is the only way to tell
            ' them apart.
            Dim varNullable As Integer? = GetColumnValue(Of Integer?)(Columns.FK_DespesaAluno)
            If varNullable Is Nothing Then
                Return Nothing
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_DespesaAluno, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML serialization, so only the column value itself is
    ''' written as an attribute.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_DespesaAlunoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_DespesaAluno).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes Nothing, which makes the column NULL. Setting True writes 0
            ' only if the column is currently NULL, so an existing value such as 42 is kept.
            ' Setting True on a NULL column therefore reads back as 0 from FK_DespesaAluno.
            Dim varCurrent As Integer? = GetColumnValue(Of Integer?)(Columns.FK_DespesaAluno)
            If Not value Then
                SetColumnValue(Columns.FK_DespesaAluno, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
                SetColumnValue(Columns.FK_DespesaAluno, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' String columns have no HasValue flag. A NULL is returned as is, so callers can get Nothing.
    ''' </summary>
    <XmlAttribute("AnoTurma")> _
    Public Property AnoTurma() As String
        Get
            Return GetColumnValue(Of String)(Columns.AnoTurma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.AnoTurma, value)
        End Set
    End Property
    <XmlAttribute("Nome")> _
    Public Property Nome() As String
        Get
            Return GetColumnValue(Of String)(Columns.Nome)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Nome, value)
        End Set
    End Property
    ''' <summary>
    ''' Uses the same nullable pattern as FK_DespesaAluno: a NULL NumProcesso reads as 0, and
    ''' NumProcessoHasValue distinguishes NULL from a real 0.
    ''' </summary>
    <XmlAttribute("NumProcesso")> _
    Public Property NumProcesso() As Integer
        Get
            Dim varNullable As Integer? = GetColumnValue(Of Integer?)(Columns.NumProcesso)
            If varNullable Is Nothing Then
                Return Nothing
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumProcesso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumProcessoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.NumProcesso).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Turning the flag on fills a NULL column with 0 and leaves an existing process number
            ' unchanged. Turning it off clears the column to NULL.
            Dim varCurrent As Integer? = GetColumnValue(Of Integer?)(Columns.NumProcesso)
            If Not value Then
                SetColumnValue(Columns.NumProcesso, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
                SetColumnValue(Columns.NumProcesso, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A NULL FkAluno reads as 0. Check FkAlunoHasValue before treating 0 as a real reference.
    ''' </summary>
    <XmlAttribute("FkAluno")> _
    Public Property FkAluno() As Integer
        Get
            Dim varNullable As Integer? = GetColumnValue(Of Integer?)(Columns.FkAluno)
            If varNullable Is Nothing Then
                Return Nothing
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkAluno, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkAlunoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FkAluno).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varCurrent As Integer? = GetColumnValue(Of Integer?)(Columns.FkAluno)
            If Not value Then
                SetColumnValue(Columns.FkAluno, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
                SetColumnValue(Columns.FkAluno, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' For a Double property, Return Nothing yields 0.0. A NULL Valor and a stored 0.0 therefore
    ''' read the same, and ValorHasValue separates them.
    ''' </summary>
    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            Dim varNullable As Double? = GetColumnValue(Of Double?)(Columns.Valor)
            If varNullable Is Nothing Then
                Return Nothing
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Turning the flag off writes NULL. Turning it on writes 0 only when the column is
            ' NULL, so an amount such as 12.5 stays as it is.
            Dim varCurrent As Double? = GetColumnValue(Of Double?)(Columns.Valor)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A NULL FkEncargo reads as 0, following the same rule as the other nullable integer columns.
    ''' </summary>
    <XmlAttribute("FkEncargo")> _
    Public Property FkEncargo() As Integer
        Get
            Dim varNullable As Integer? = GetColumnValue(Of Integer?)(Columns.FkEncargo)
            If varNullable Is Nothing Then
                Return Nothing
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkEncargo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkEncargoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FkEncargo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varCurrent As Integer? = GetColumnValue(Of Integer?)(Columns.FkEncargo)
            If Not value Then
                SetColumnValue(Columns.FkEncargo, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
                SetColumnValue(Columns.FkEncargo, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A NULL FkFornecedor reads as 0. Use FkFornecedorHasValue to tell an unset supplier from the
    ''' value 0.
    ''' </summary>
    <XmlAttribute("FkFornecedor")> _
    Public Property FkFornecedor() As Integer
        Get
            Dim varNullable As Integer? = GetColumnValue(Of Integer?)(Columns.FkFornecedor)
            If varNullable Is Nothing Then
                Return Nothing
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkFornecedor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkFornecedorHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FkFornecedor).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varCurrent As Integer? = GetColumnValue(Of Integer?)(Columns.FkFornecedor)
            If Not value Then
                SetColumnValue(Columns.FkFornecedor, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
                SetColumnValue(Columns.FkFornecedor, 0)
            End If
        End Set
    End Property
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL CreatedOn reads as 1 January 1900 instead of DateTime.MinValue. Code
            ' comparing dates should test CreatedOnHasValue rather than rely on that date.
            Dim varNullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If varNullable Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Turning the flag on for a NULL column stores the same 1 January 1900 date that the
            ' getter reports for NULL. Before the save, the property reads the same either way,
            ' but after it the column holds a real date instead of NULL.
            Dim varCurrent As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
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
            ' ModifiedOn follows the CreatedOn rule: a NULL column reads as 1 January 1900.
            Dim varNullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If varNullable Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Turning the flag off writes NULL. Turning it on fills a NULL column with 1 January
            ' 1900 and keeps any existing date.
            Dim varCurrent As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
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
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' DeletedOn also maps NULL to 1 January 1900. DeletedOnHasValue, not the date itself,
            ' tells whether a deletion date is actually stored.
            Dim varNullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If varNullable Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varNullable.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Turning the flag on stores 1 January 1900 only when no deletion date is present.
            Dim varCurrent As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not varCurrent.HasValue Then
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

#Region "ObjectDataSource support"
    ''' <summary>
    ''' Every nullable column is assigned through its non-nullable property, so this method never
    ''' writes NULL. An unset integer argument is stored as 0, and a DateTime argument is stored as
    ''' the date passed. The key is not set here.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_DespesaAluno As Integer, ByVal varAnoTurma As String, ByVal varNome As String, ByVal varNumProcesso As Integer, ByVal varFkAluno As Integer, ByVal varValor As Double, ByVal varFkEncargo As Integer, ByVal varFkFornecedor As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As M_DespesaAlunosValores = New M_DespesaAlunosValores()
        item.FK_DespesaAluno = varFK_DespesaAluno
        item.AnoTurma = varAnoTurma
        item.Nome = varNome
        item.NumProcesso = varNumProcesso
        item.FkAluno = varFkAluno
        item.Valor = varValor
        item.FkEncargo = varFkEncargo
        item.FkFornecedor = varFkFornecedor
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Outside a web request HttpContext.Current is Nothing, so the name comes from the
        ' thread's current principal instead. Either way, the chosen identity name is the user
        ' passed to Save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh, unloaded record instead of reading the existing row. All fifteen values, key
    ''' included, are taken from the arguments, so any column the caller does not supply is
    ''' overwritten with 0, Nothing or the date passed.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_DespesaAlunosValores As Integer, ByVal varFK_DespesaAluno As Integer, ByVal varAnoTurma As String, ByVal varNome As String, ByVal varNumProcesso As Integer, ByVal varFkAluno As Integer, ByVal varValor As Double, ByVal varFkEncargo As Integer, ByVal varFkFornecedor As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As M_DespesaAlunosValores = New M_DespesaAlunosValores()
        item.PK_DespesaAlunosValores = varPK_DespesaAlunosValores
        item.FK_DespesaAluno = varFK_DespesaAluno
        item.AnoTurma = varAnoTurma
        item.Nome = varNome
        item.NumProcesso = varNumProcesso
        item.FkAluno = varFkAluno
        item.Valor = varValor
        item.FkEncargo = varFkEncargo
        item.FkFornecedor = varFkFornecedor
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The constructor above marked the item new. Clearing IsNew makes Save update the row
        ' whose key is varPK_DespesaAlunosValores rather than insert a new one.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"
    ''' <summary>
    ''' The typed column accessors read schema columns by position, not by name, so each index must
    ''' match the order of the Columns.Add calls in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_DespesaAlunosValoresColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_DespesaAlunoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NumProcessoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property FkAlunoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    ''' <summary>
    ''' Index 6 is Valor because it is the seventh column added to the table definition.
    ''' </summary>
    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property FkEncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property FkFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    ''' <summary>
    ''' Index 14 is the last column added, DeletedBy, so the schema holds 15 columns in total.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' The string fields hold the exact database column names. The properties use them as keys for
    ''' GetColumnValue and SetColumnValue, and callers can pass them to the column-name constructor.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Shared PK_DespesaAlunosValores As String = "PK_DespesaAlunosValores"
        Shared FK_DespesaAluno As String = "FK_DespesaAluno"
        Shared AnoTurma As String = "AnoTurma"
        Shared Nome As String = "Nome"
        Shared NumProcesso As String = "NumProcesso"
        Shared FkAluno As String = "FkAluno"
        Shared Valor As String = "Valor"
        Shared FkEncargo As String = "FkEncargo"
        Shared FkFornecedor As String = "FkFornecedor"
        Shared CreatedOn As String = "CreatedOn"
        Shared CreatedBy As String = "CreatedBy"
        Shared ModifiedOn As String = "ModifiedOn"
        Shared ModifiedBy As String = "ModifiedBy"
        Shared DeletedOn As String = "DeletedOn"
        Shared DeletedBy As String = "DeletedBy"
    End Structure
#End Region
End Class
End Namespace
