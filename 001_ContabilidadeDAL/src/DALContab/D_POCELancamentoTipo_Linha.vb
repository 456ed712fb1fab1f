' Maps one row of the dbo.D_POCELancamentoTipo_Linha table onto a SubSonic ActiveRecord, with a
' typed property for each of its seventeen columns. A shared table schema is built the first time
' it is needed and drives the rest of the class: the constructors, the property getters and
' setters, the typed column accessors and CreateQuery all rely on it. The schema is registered
' with the "SubSonicProviderContabilidade" provider so queries can resolve the table by name.
' Properties read and write values through the base class, keyed by the column-name strings held
' in the Columns structure. Nullable integer and date columns appear as plain values, each with a
' companion HasValue flag, and the shared Insert and Update methods build a record from loose
' arguments and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
''' Record class for dbo.D_POCELancamentoTipo_Linha
'''</summary>
<Serializable()> _
Public Class D_POCELancamentoTipo_Linha
    Inherits ActiveRecord(Of D_POCELancamentoTipo_Linha)

#Region " Constructors "
    ''' <summary>
    ''' Creates a new, unsaved row. The schema is ensured first because the defaults and column
    ''' values are worked against it. Defaults are then applied, and the record is flagged new so
    ''' that Save performs an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Unlike the parameterless constructor, this one does not call SetDefaults. Only when
    ''' useDatabaseDefaults is True does it call ForceDefaults; with False, neither defaults call is
    ''' made here. In both cases the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so the constructors share one call site for the base class's SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value. Unlike the first two constructors, it does
    ''' not call MarkNew, so the loaded record is not flagged new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Works like the key constructor but loads by any column name and value. The name is normally
    ''' taken from the Columns structure, for example Columns.CodNivel1.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub


#End Region


#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Entry point used by every constructor and by Schema. It delegates to GetTableSchema, which
    ''' does no work once the schema is initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Gives access to the shared table definition and builds it on first use while BaseSchema is
    ''' still Nothing. This lets shared members such as CreateQuery and the typed column properties
    ''' work before any instance has been constructed.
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
    ''' Builds the column list once per type, guarded by the base class's IsSchemaInitialized. The
    ''' order of the Columns.Add calls below is a contract: the typed column properties further down
    ''' fetch columns by position, from 0 for the primary key to 16 for NumAlunos. Inserting,
    ''' removing or reordering a column here means renumbering those accessors.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table
            ' The table is bound to the provider named "SubSonicProviderContabilidade". The same
            ' name is used when the schema is registered at the end, and both must match the
            ' configured provider.
            schemaTable = New TableSchema.Table("D_POCELancamentoTipo_Linha", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPKPOCELancamentoTipoLinha As TableSchema.TableColumn
            colvarPKPOCELancamentoTipoLinha = New TableSchema.TableColumn(schemaTable)
            colvarPKPOCELancamentoTipoLinha.ColumnName = "PK_POCELancamentoTipo_Linha"
            colvarPKPOCELancamentoTipoLinha.DataType = DbType.Int32
            colvarPKPOCELancamentoTipoLinha.MaxLength = 0
            ' The key is an auto-increment Int32 that cannot be null. It is therefore assigned by
            ' the database on insert, which is why Insert takes no argument for it.
            colvarPKPOCELancamentoTipoLinha.AutoIncrement = True
            colvarPKPOCELancamentoTipoLinha.IsNullable = False
            colvarPKPOCELancamentoTipoLinha.IsPrimaryKey = True
            colvarPKPOCELancamentoTipoLinha.IsForeignKey = False
            colvarPKPOCELancamentoTipoLinha.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKPOCELancamentoTipoLinha)

            ' This column is nullable and is not flagged as a foreign key in this schema. The
            ' FK_POCELancamentoTipo property reports its null as 0, and
            ' FK_POCELancamentoTipoHasValue exposes whether it is null.
            Dim colvarFKPOCELancamentoTipo As TableSchema.TableColumn
            colvarFKPOCELancamentoTipo = New TableSchema.TableColumn(schemaTable)
            colvarFKPOCELancamentoTipo.ColumnName = "FK_POCELancamentoTipo"
            colvarFKPOCELancamentoTipo.DataType = DbType.Int32
            colvarFKPOCELancamentoTipo.MaxLength = 0
            colvarFKPOCELancamentoTipo.AutoIncrement = False
            colvarFKPOCELancamentoTipo.IsNullable = True
            colvarFKPOCELancamentoTipo.IsPrimaryKey = False
            colvarFKPOCELancamentoTipo.IsForeignKey = False
            colvarFKPOCELancamentoTipo.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKPOCELancamentoTipo)

            Dim colvarContaRefletida As TableSchema.TableColumn
            colvarContaRefletida = New TableSchema.TableColumn(schemaTable)
            colvarContaRefletida.ColumnName = "ContaRefletida"
            ' AnsiString maps to non-Unicode text. The account column and the five level-code
            ' columns are declared with a length of 50, and the three audit user-name columns with
            ' 250.
            colvarContaRefletida.DataType = DbType.AnsiString
            colvarContaRefletida.MaxLength = 50
            colvarContaRefletida.AutoIncrement = False
            colvarContaRefletida.IsNullable = True
            colvarContaRefletida.IsPrimaryKey = False
            colvarContaRefletida.IsForeignKey = False
            colvarContaRefletida.IsReadOnly = False
            schemaTable.Columns.Add(colvarContaRefletida)

            Dim colvarCodNivel1 As TableSchema.TableColumn
            colvarCodNivel1 = New TableSchema.TableColumn(schemaTable)
            colvarCodNivel1.ColumnName = "CodNivel1"
            colvarCodNivel1.DataType = DbType.AnsiString
            colvarCodNivel1.MaxLength = 50
            colvarCodNivel1.AutoIncrement = False
            colvarCodNivel1.IsNullable = True
            colvarCodNivel1.IsPrimaryKey = False
            colvarCodNivel1.IsForeignKey = False
            colvarCodNivel1.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodNivel1)

            Dim colvarCodNivel2 As TableSchema.TableColumn
            colvarCodNivel2 = New TableSchema.TableColumn(schemaTable)
            colvarCodNivel2.ColumnName = "CodNivel2"
            colvarCodNivel2.DataType = DbType.AnsiString
            colvarCodNivel2.MaxLength = 50
            colvarCodNivel2.AutoIncrement = False
            colvarCodNivel2.IsNullable = True
            colvarCodNivel2.IsPrimaryKey = False
            colvarCodNivel2.IsForeignKey = False
            colvarCodNivel2.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodNivel2)

            Dim colvarCodNivel3 As TableSchema.TableColumn
            colvarCodNivel3 = New TableSchema.TableColumn(schemaTable)
            colvarCodNivel3.ColumnName = "CodNivel3"
            colvarCodNivel3.DataType = DbType.AnsiString
            colvarCodNivel3.MaxLength = 50
            colvarCodNivel3.AutoIncrement = False
            colvarCodNivel3.IsNullable = True
            colvarCodNivel3.IsPrimaryKey = False
            colvarCodNivel3.IsForeignKey = False
            colvarCodNivel3.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodNivel3)

            Dim colvarCodNivel4 As TableSchema.TableColumn
            colvarCodNivel4 = New TableSchema.TableColumn(schemaTable)
            colvarCodNivel4.ColumnName = "CodNivel4"
            colvarCodNivel4.DataType = DbType.AnsiString
            colvarCodNivel4.MaxLength = 50
            colvarCodNivel4.AutoIncrement = False
            colvarCodNivel4.IsNullable = True
            colvarCodNivel4.IsPrimaryKey = False
            colvarCodNivel4.IsForeignKey = False
            colvarCodNivel4.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodNivel4)

            Dim colvarCodNivel5 As TableSchema.TableColumn
            colvarCodNivel5 = New TableSchema.TableColumn(schemaTable)
            colvarCodNivel5.ColumnName = "CodNivel5"
            colvarCodNivel5.DataType = DbType.AnsiString
            colvarCodNivel5.MaxLength = 50
            colvarCodNivel5.AutoIncrement = False
            colvarCodNivel5.IsNullable = True
            colvarCodNivel5.IsPrimaryKey = False
            colvarCodNivel5.IsForeignKey = False
            colvarCodNivel5.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodNivel5)

            ' The three audit dates are nullable DateTime columns, and their properties report a
            ' null as 1/1/1900.
            Dim colvarCreatedOn As TableSchema.TableColumn
            colvarCreatedOn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn
            colvarCreatedBy = New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn
            colvarModifiedOn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn
            colvarModifiedBy = New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn
            colvarDeletedOn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn
            colvarDeletedBy = New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            Dim colvarIdsTurmas As TableSchema.TableColumn
            colvarIdsTurmas = New TableSchema.TableColumn(schemaTable)
            colvarIdsTurmas.ColumnName = "IdsTurmas"
            colvarIdsTurmas.DataType = DbType.AnsiString
            ' 2147483647 is Int32.MaxValue, so the schema places no practical length limit on the
            ' two Ids text columns.
            colvarIdsTurmas.MaxLength = 2147483647
            colvarIdsTurmas.AutoIncrement = False
            colvarIdsTurmas.IsNullable = True
            colvarIdsTurmas.IsPrimaryKey = False
            colvarIdsTurmas.IsForeignKey = False
            colvarIdsTurmas.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdsTurmas)

            Dim colvarIdsDisciplinas As TableSchema.TableColumn
            colvarIdsDisciplinas = New TableSchema.TableColumn(schemaTable)
            colvarIdsDisciplinas.ColumnName = "IdsDisciplinas"
            colvarIdsDisciplinas.DataType = DbType.AnsiString
            colvarIdsDisciplinas.MaxLength = 2147483647
            colvarIdsDisciplinas.AutoIncrement = False
            colvarIdsDisciplinas.IsNullable = True
            colvarIdsDisciplinas.IsPrimaryKey = False
            colvarIdsDisciplinas.IsForeignKey = False
            colvarIdsDisciplinas.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdsDisciplinas)

            ' NumAlunos is a nullable Int32, treated like FK_POCELancamentoTipo: its property
            ' reads a null as 0.
            Dim colvarNumAlunos As TableSchema.TableColumn
            colvarNumAlunos = New TableSchema.TableColumn(schemaTable)
            colvarNumAlunos.ColumnName = "NumAlunos"
            colvarNumAlunos.DataType = DbType.Int32
            colvarNumAlunos.MaxLength = 0
            colvarNumAlunos.AutoIncrement = False
            colvarNumAlunos.IsNullable = True
            colvarNumAlunos.IsPrimaryKey = False
            colvarNumAlunos.IsForeignKey = False
            colvarNumAlunos.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumAlunos)


            ' The finished table becomes BaseSchema, which Schema returns. It is then added to the
            ' provider under the table name, so queries built elsewhere against that name can
            ' resolve it.
            BaseSchema = schemaTable
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCELancamentoTipo_Linha", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Returns a new SubSonic Query over this table. Going through Schema builds the schema on
    ''' demand if nothing else has touched the type yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props "

    ''' <summary>
    ''' Serialized as an XML attribute named after the column. The value is read and written through
    ''' the base class using the column-name key from Columns.
    ''' </summary>
    <XmlAttribute("PK_POCELancamentoTipo_Linha")> _
    Public Property PK_POCELancamentoTipo_Linha() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_POCELancamentoTipo_Linha)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_POCELancamentoTipo_Linha, value)
        End Set
    End Property

    ''' <summary>
    ''' Exposes a nullable column as a plain Integer. A null reads as 0, so a stored 0 and a null
    ''' look the same here; use FK_POCELancamentoTipoHasValue to tell them apart. The setter always
    ''' stores the given number, never null.
    ''' </summary>
    <XmlAttribute("FK_POCELancamentoTipo")> _
    Public Property FK_POCELancamentoTipo() As Integer
        Get
            ' Reading as Integer? lets a database null arrive as an empty value, which the branch
            ' below turns into 0.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCELancamentoTipo)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCELancamentoTipo, value)
        End Set
    End Property

    ''' <summary>
    ''' Null flag for FK_POCELancamentoTipo, excluded from XML serialization, so a null that goes
    ''' through XML comes back as 0. Reading returns False for a database null. Writing False stores
    ''' null. Writing True stores 0 only if the column is currently null and otherwise leaves the
    ''' existing value alone, so a stored 7 stays 7.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_POCELancamentoTipoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_POCELancamentoTipo) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_POCELancamentoTipo, Nothing)
            ElseIf value And GetColumnValue(Of Integer?)(Columns.FK_POCELancamentoTipo) Is Nothing Then
                ' Reached only when True is assigned while the column is null; 0 matches what the
                ' getter already reported for that null.
                SetColumnValue(Columns.FK_POCELancamentoTipo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string columns pass values through unchanged, including Nothing. This property applies
    ''' no trimming and no check against the schema's 50-character length.
    ''' </summary>
    <XmlAttribute("ContaRefletida")> _
    Public Property ContaRefletida() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaRefletida)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaRefletida, value)
        End Set
    End Property

    <XmlAttribute("CodNivel1")> _
    Public Property CodNivel1() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel1)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel1, value)
        End Set
    End Property

    <XmlAttribute("CodNivel2")> _
    Public Property CodNivel2() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel2)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel2, value)
        End Set
    End Property

    <XmlAttribute("CodNivel3")> _
    Public Property CodNivel3() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel3)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel3, value)
        End Set
    End Property

    <XmlAttribute("CodNivel4")> _
    Public Property CodNivel4() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel4)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel4, value)
        End Set
    End Property

    <XmlAttribute("CodNivel5")> _
    Public Property CodNivel5() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodNivel5)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodNivel5, value)
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 1/1/1900 rather than DateTime.MinValue. Assigning any date stores that date,
    ''' including 1/1/1900 itself. As a result, a stored date of 1/1/1900 and a null look the same
    ''' here unless CreatedOnHasValue is checked.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            ' The nullable read lets a database null reach the branch below, which substitutes
            ' 1/1/1900.
            Dim columnValue As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not columnValue.HasValue Then
                result = #1/1/1900#
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as FK_POCELancamentoTipoHasValue. False clears the column to null.
    ''' True on a null column writes the 1/1/1900 placeholder that the getter already reports. True
    ''' on a column that has a value changes nothing.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing Then
                SetColumnValue(Columns.CreatedOn, #1/1/1900#)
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

    ''' <summary>
    ''' ModifiedOn follows the CreatedOn rules: a null reads as 1/1/1900, and ModifiedOnHasValue
    ''' tells the two apart.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            Dim columnValue As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not columnValue.HasValue Then
                result = #1/1/1900#
            Else
                result = columnValue.Value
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
            If GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, #1/1/1900#)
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
    ''' DeletedOn follows the same null rules as CreatedOn. After Insert or Update it holds whatever
    ''' date the caller passed, because both methods assign it unconditionally.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            Dim columnValue As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
            If Not columnValue.HasValue Then
                result = #1/1/1900#
            Else
                result = columnValue.Value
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
            If GetColumnValue(Of Date?)(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And GetColumnValue(Of Date?)(Columns.DeletedOn) Is Nothing Then
                SetColumnValue(Columns.DeletedOn, #1/1/1900#)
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

    ''' <summary>
    ''' Text column of unbounded length, read and written as-is; this class does not interpret the
    ''' contents of the string.
    ''' </summary>
    <XmlAttribute("IdsTurmas")> _
    Public Property IdsTurmas() As String
        Get
            Return GetColumnValue(Of String)(Columns.IdsTurmas)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.IdsTurmas, value)
        End Set
    End Property

    <XmlAttribute("IdsDisciplinas")> _
    Public Property IdsDisciplinas() As String
        Get
            Return GetColumnValue(Of String)(Columns.IdsDisciplinas)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.IdsDisciplinas, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads a null as 0 and stores the given number on set, so a null can only be written through
    ''' NumAlunosHasValue.
    ''' </summary>
    <XmlAttribute("NumAlunos")> _
    Public Property NumAlunos() As Integer
        Get
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlunos)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumAlunos, value)
        End Set
    End Property

    ''' <summary>
    ''' Null flag for NumAlunos. Setting True on a null column writes 0, so NumAlunos reads 0 either
    ''' way, but this flag now reports True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumAlunosHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.NumAlunos) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.NumAlunos, Nothing)
            ElseIf value And GetColumnValue(Of Integer?)(Columns.NumAlunos) Is Nothing Then
                SetColumnValue(Columns.NumAlunos, 0)
            End If
        End Set
    End Property


#End Region


#Region " ObjectDataSource support "

    ''' <summary>
    ''' Creates and saves a new row from one argument per column, except the auto-increment key.
    ''' Every column is assigned, so this path never leaves the Integer and DateTime columns null.
    ''' To store a null date or count, build the record directly and use the HasValue properties.
    ''' For ObjectDataSource binding, the data source's parameter names must match these argument
    ''' names.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_POCELancamentoTipo As Integer, ByVal varContaRefletida As String, ByVal varCodNivel1 As String, ByVal varCodNivel2 As String, ByVal varCodNivel3 As String, ByVal varCodNivel4 As String, ByVal varCodNivel5 As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varIdsTurmas As String, ByVal varIdsDisciplinas As String, ByVal varNumAlunos As Integer)
        ' The parameterless constructor applies defaults and marks the record new, so Save
        ' inserts; the assignments below overwrite those defaults.
        Dim item As D_POCELancamentoTipo_Linha = New D_POCELancamentoTipo_Linha()
        item.FK_POCELancamentoTipo = varFK_POCELancamentoTipo
        item.ContaRefletida = varContaRefletida
        item.CodNivel1 = varCodNivel1
        item.CodNivel2 = varCodNivel2
        item.CodNivel3 = varCodNivel3
        item.CodNivel4 = varCodNivel4
        item.CodNivel5 = varCodNivel5
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.IdsTurmas = varIdsTurmas
        item.IdsDisciplinas = varIdsDisciplinas
        item.NumAlunos = varNumAlunos
        ' HttpContext.Current is Nothing outside an ASP.NET request. So the name passed to Save
        ' comes from the request's user when there is one, and from the current thread's principal
        ' otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes back a whole row identified by varPK_POCELancamentoTipo_Linha without reading it
    ''' first. Every column is set from the arguments, including the audit columns, so a column
    ''' keeps its stored value only if the caller passes that value back in.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_POCELancamentoTipo_Linha As Integer, ByVal varFK_POCELancamentoTipo As Integer, ByVal varContaRefletida As String, ByVal varCodNivel1 As String, ByVal varCodNivel2 As String, ByVal varCodNivel3 As String, ByVal varCodNivel4 As String, ByVal varCodNivel5 As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varIdsTurmas As String, ByVal varIdsDisciplinas As String, ByVal varNumAlunos As Integer)
        ' The parameterless constructor runs SetDefaults and MarkNew; all of that state is
        ' replaced or reset by the lines that follow.
        Dim item As D_POCELancamentoTipo_Linha = New D_POCELancamentoTipo_Linha()
        item.PK_POCELancamentoTipo_Linha = varPK_POCELancamentoTipo_Linha
        item.FK_POCELancamentoTipo = varFK_POCELancamentoTipo
        item.ContaRefletida = varContaRefletida
        item.CodNivel1 = varCodNivel1
        item.CodNivel2 = varCodNivel2
        item.CodNivel3 = varCodNivel3
        item.CodNivel4 = varCodNivel4
        item.CodNivel5 = varCodNivel5
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.IdsTurmas = varIdsTurmas
        item.IdsDisciplinas = varIdsDisciplinas
        item.NumAlunos = varNumAlunos
        ' Clearing IsNew after the fields are set makes Save perform an update on the primary key
        ' instead of an insert. Without this line, the record from the parameterless constructor
        ' would still be marked new.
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
    ''' The typed column accessors return schema columns by position, following the Add order in
    ''' GetTableSchema, so index 0 is the primary key.
    ''' </summary>
    Public Shared ReadOnly Property PK_POCELancamentoTipo_LinhaColumn() As TableSchema.TableColumn
        Get
            ' Going through Schema means this works even when no record has been constructed.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_POCELancamentoTipoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ContaRefletidaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property IdsTurmasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property IdsDisciplinasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    ''' <summary>
    ''' Index 16 is the last column added, NumAlunos; a column appended to the schema would take
    ''' index 17.
    ''' </summary>
    Public Shared ReadOnly Property NumAlunosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

#End Region


#Region " Columns Struct "
    ''' <summary>
    ''' Holds the column-name keys used by every property getter and setter. Each string must equal
    ''' the ColumnName given in GetTableSchema, or reads and writes would target a column the schema
    ''' does not contain.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, and all the other
        ''' members here are Shared.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' These are Shared fields rather than constants, so the properties use whatever value each
        ''' field holds at the moment of the call.
        ''' </summary>
        Public Shared PK_POCELancamentoTipo_Linha As String = "PK_POCELancamentoTipo_Linha"
        Public Shared FK_POCELancamentoTipo As String = "FK_POCELancamentoTipo"
        Public Shared ContaRefletida As String = "ContaRefletida"
        Public Shared CodNivel1 As String = "CodNivel1"
        Public Shared CodNivel2 As String = "CodNivel2"
        Public Shared CodNivel3 As String = "CodNivel3"
        Public Shared CodNivel4 As String = "CodNivel4"
        Public Shared CodNivel5 As String = "CodNivel5"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared IdsTurmas As String = "IdsTurmas"
        Public Shared IdsDisciplinas As String = "IdsDisciplinas"
        Public Shared NumAlunos As String = "NumAlunos"

    End Structure
#End Region


End Class
End Namespace
