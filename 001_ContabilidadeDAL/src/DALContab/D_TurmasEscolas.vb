' Maps the D_TurmasEscolas table through SubSonic's ActiveRecord. A shared schema describes
' fifteen columns and is built in code once. Typed properties read and write those columns by name
' through the Columns structure, and the shared Insert and Update build a record and save it under
' the current user's name. Every constructor calls SetSQLProps first, so the schema exists before
' any column value is touched or any row is loaded. Nullable columns appear as non-nullable .NET
' types, and a companion HasValue property tells a stored NULL apart from the substitute value the
' getter returns.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
#Region "D_TurmasEscolas Class"
''' <summary>
''' ActiveRecord class which wraps the D_TurmasEscolas table.
''' </summary>
<System.Serializable()> _
Public Class D_TurmasEscolas
    Inherits ActiveRecord(Of D_TurmasEscolas)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record in three steps: the schema is ensured, then default column values
    ''' are set, then MarkNew runs so that a later Save inserts a row rather than updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' This constructor does not call SetDefaults; when useDatabaseDefaults is True, ForceDefaults
    ''' runs instead, and when it is False neither default routine runs before MarkNew.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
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
    ''' Loads an existing row by primary key; defaults are applied before LoadByKey, and unlike the
    ''' parameterless constructor this path does not call MarkNew.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching one column against a value; columnName is expected to be a table column
    ''' name such as those in the Columns structure.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared so that Schema and the other shared members can build the table definition without an
    ''' instance; GetTableSchema only builds it while IsSchemaInitialized is False.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily on first access while BaseSchema is still Nothing, so CreateQuery
    ''' and the Typed Columns accessors work before any instance has been constructed.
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
        ' This guard keeps the table definition from being rebuilt and registered with the
        ' provider a second time.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tbl As TableSchema.Table = New TableSchema.Table("D_TurmasEscolas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tbl.Columns = New TableSchema.TableColumnCollection()
            tbl.SchemaName = "dbo"
            'columns
            Dim PK_TurmasEscolas As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            PK_TurmasEscolas.ColumnName = "PK_TurmasEscolas"
            PK_TurmasEscolas.DataType = DbType.Int32
            PK_TurmasEscolas.MaxLength = 0
            ' Identity key whose value the database supplies on insert, which is why Typed Insert
            ' never sets it.
            PK_TurmasEscolas.AutoIncrement = True
            PK_TurmasEscolas.IsNullable = False
            PK_TurmasEscolas.IsPrimaryKey = True
            PK_TurmasEscolas.IsForeignKey = False
            PK_TurmasEscolas.IsReadOnly = False
            tbl.Columns.Add(PK_TurmasEscolas)
            Dim IdNivel As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            IdNivel.ColumnName = "IdNivel"
            IdNivel.DataType = DbType.Int32
            IdNivel.MaxLength = 0
            IdNivel.AutoIncrement = False
            IdNivel.IsNullable = True
            IdNivel.IsPrimaryKey = False
            IdNivel.IsForeignKey = False
            IdNivel.IsReadOnly = False
            tbl.Columns.Add(IdNivel)
            Dim IdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            IdEscola.ColumnName = "IdEscola"
            IdEscola.DataType = DbType.Int32
            IdEscola.MaxLength = 0
            IdEscola.AutoIncrement = False
            IdEscola.IsNullable = True
            IdEscola.IsPrimaryKey = False
            IdEscola.IsForeignKey = False
            IdEscola.IsReadOnly = False
            tbl.Columns.Add(IdEscola)
            Dim TipoEns As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            TipoEns.ColumnName = "TipoEns"
            ' AnsiString with MaxLength 100 describes non-Unicode text of at most 100 characters;
            ' NomeTurma allows 255 and the CreatedBy, ModifiedBy and DeletedBy columns allow 250.
            TipoEns.DataType = DbType.AnsiString
            TipoEns.MaxLength = 100
            TipoEns.AutoIncrement = False
            TipoEns.IsNullable = True
            TipoEns.IsPrimaryKey = False
            TipoEns.IsForeignKey = False
            TipoEns.IsReadOnly = False
            tbl.Columns.Add(TipoEns)
            Dim NumAlunos As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            NumAlunos.ColumnName = "NumAlunos"
            NumAlunos.DataType = DbType.Int32
            NumAlunos.MaxLength = 0
            NumAlunos.AutoIncrement = False
            NumAlunos.IsNullable = True
            NumAlunos.IsPrimaryKey = False
            NumAlunos.IsForeignKey = False
            NumAlunos.IsReadOnly = False
            tbl.Columns.Add(NumAlunos)
            Dim Ativo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            Ativo.ColumnName = "Ativo"
            Ativo.DataType = DbType.Boolean
            Ativo.MaxLength = 0
            Ativo.AutoIncrement = False
            Ativo.IsNullable = True
            Ativo.IsPrimaryKey = False
            Ativo.IsForeignKey = False
            Ativo.IsReadOnly = False
            tbl.Columns.Add(Ativo)
            Dim AnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            AnoLetivo.ColumnName = "AnoLetivo"
            AnoLetivo.DataType = DbType.Int32
            AnoLetivo.MaxLength = 0
            AnoLetivo.AutoIncrement = False
            AnoLetivo.IsNullable = True
            AnoLetivo.IsPrimaryKey = False
            AnoLetivo.IsForeignKey = False
            AnoLetivo.IsReadOnly = False
            tbl.Columns.Add(AnoLetivo)
            Dim FK_AnoEscolar As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            ' Declared with IsForeignKey False, so this schema defines no relation for
            ' FK_AnoEscolar despite its name.
            FK_AnoEscolar.ColumnName = "FK_AnoEscolar"
            FK_AnoEscolar.DataType = DbType.Int32
            FK_AnoEscolar.MaxLength = 0
            FK_AnoEscolar.AutoIncrement = False
            FK_AnoEscolar.IsNullable = True
            FK_AnoEscolar.IsPrimaryKey = False
            FK_AnoEscolar.IsForeignKey = False
            FK_AnoEscolar.IsReadOnly = False
            tbl.Columns.Add(FK_AnoEscolar)
            Dim NomeTurma As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            NomeTurma.ColumnName = "NomeTurma"
            NomeTurma.DataType = DbType.AnsiString
            NomeTurma.MaxLength = 255
            NomeTurma.AutoIncrement = False
            NomeTurma.IsNullable = True
            NomeTurma.IsPrimaryKey = False
            NomeTurma.IsForeignKey = False
            NomeTurma.IsReadOnly = False
            tbl.Columns.Add(NomeTurma)
            Dim CreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            CreatedOn.ColumnName = "CreatedOn"
            CreatedOn.DataType = DbType.DateTime
            CreatedOn.MaxLength = 0
            CreatedOn.AutoIncrement = False
            CreatedOn.IsNullable = True
            CreatedOn.IsPrimaryKey = False
            CreatedOn.IsForeignKey = False
            CreatedOn.IsReadOnly = False
            tbl.Columns.Add(CreatedOn)
            Dim CreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            CreatedBy.ColumnName = "CreatedBy"
            CreatedBy.DataType = DbType.AnsiString
            CreatedBy.MaxLength = 250
            CreatedBy.AutoIncrement = False
            CreatedBy.IsNullable = True
            CreatedBy.IsPrimaryKey = False
            CreatedBy.IsForeignKey = False
            CreatedBy.IsReadOnly = False
            tbl.Columns.Add(CreatedBy)
            Dim ModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            ModifiedOn.ColumnName = "ModifiedOn"
            ModifiedOn.DataType = DbType.DateTime
            ModifiedOn.MaxLength = 0
            ModifiedOn.AutoIncrement = False
            ModifiedOn.IsNullable = True
            ModifiedOn.IsPrimaryKey = False
            ModifiedOn.IsForeignKey = False
            ModifiedOn.IsReadOnly = False
            tbl.Columns.Add(ModifiedOn)
            Dim ModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            ModifiedBy.ColumnName = "ModifiedBy"
            ModifiedBy.DataType = DbType.AnsiString
            ModifiedBy.MaxLength = 250
            ModifiedBy.AutoIncrement = False
            ModifiedBy.IsNullable = True
            ModifiedBy.IsPrimaryKey = False
            ModifiedBy.IsForeignKey = False
            ModifiedBy.IsReadOnly = False
            tbl.Columns.Add(ModifiedBy)
            Dim DeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            DeletedOn.ColumnName = "DeletedOn"
            DeletedOn.DataType = DbType.DateTime
            DeletedOn.MaxLength = 0
            DeletedOn.AutoIncrement = False
            DeletedOn.IsNullable = True
            DeletedOn.IsPrimaryKey = False
            DeletedOn.IsForeignKey = False
            DeletedOn.IsReadOnly = False
            tbl.Columns.Add(DeletedOn)
            Dim DeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            DeletedBy.ColumnName = "DeletedBy"
            DeletedBy.DataType = DbType.AnsiString
            DeletedBy.MaxLength = 250
            DeletedBy.AutoIncrement = False
            DeletedBy.IsNullable = True
            DeletedBy.IsPrimaryKey = False
            DeletedBy.IsForeignKey = False
            DeletedBy.IsReadOnly = False
            tbl.Columns.Add(DeletedBy)
            ' BaseSchema is assigned before the table is registered, so from here on Schema
            ' returns this table without rebuilding it.
            BaseSchema = tbl
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_TurmasEscolas", tbl)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query over this table; going through Schema ensures the table definition
    ''' exists first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    <XmlAttribute("PK_TurmasEscolas")> _
    Public Property PK_TurmasEscolas() As Integer
        Get
            ' Read directly as Integer because the key column is declared non-nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_TurmasEscolas)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_TurmasEscolas, value)
        End Set
    End Property
    <XmlAttribute("IdNivel")> _
    Public Property IdNivel() As Integer
        Get
            ' A NULL IdNivel reads as 0, so this getter alone cannot tell a missing level from a
            ' stored 0; IdNivelHasValue makes that distinction.
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.IdNivel)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            ' Any Integer written here, including 0, is stored as a value; only setting
            ' IdNivelHasValue to False writes NULL.
            SetColumnValue(Columns.IdNivel, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this helper out of the serialized XML, which carries only the column
    ''' attributes.
    ''' </summary>
    <XmlIgnore()> _
    Public Property IdNivelHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.IdNivel).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Setting False writes NULL; setting True writes 0 only when the column is NULL, and
            ' an existing value stays untouched, so a stored 7 remains 7.
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.IdNivel)
            If (Not value) Then
                SetColumnValue(Columns.IdNivel, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.IdNivel, 0)
                End If
            End If
        End Set
    End Property
    <XmlAttribute("IdEscola")> _
    Public Property IdEscola() As Integer
        Get
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.IdEscola)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdEscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.IdEscola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.IdEscola)
            If (Not value) Then
                SetColumnValue(Columns.IdEscola, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.IdEscola, 0)
                End If
            End If
        End Set
    End Property
    <XmlAttribute("TipoEns")> _
    Public Property TipoEns() As String
        Get
            ' String columns have no HasValue companion because a NULL passes straight through as
            ' Nothing.
            Return GetColumnValue(Of String)(Columns.TipoEns)
        End Get
        Set(value As String)
            SetColumnValue(Columns.TipoEns, value)
        End Set
    End Property
    <XmlAttribute("NumAlunos")> _
    Public Property NumAlunos() As Integer
        Get
            ' Uses the same NULL-to-0 reading as IdNivel; without NumAlunosHasValue, a count of 0
            ' and a missing count look alike.
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.NumAlunos)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumAlunos, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property NumAlunosHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.NumAlunos).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.NumAlunos)
            If (Not value) Then
                SetColumnValue(Columns.NumAlunos, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.NumAlunos, 0)
                End If
            End If
        End Set
    End Property
    <XmlAttribute("Ativo")> _
    Public Property Ativo() As Boolean
        Get
            ' A NULL Ativo reads as False, so an inactive row and an unknown one look the same
            ' unless AtivoHasValue is checked.
            Dim tmpValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.Ativo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AtivoHasValue() As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.Ativo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim tmpValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
            If (Not value) Then
                SetColumnValue(Columns.Ativo, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    ' Turning the flag on for a NULL Ativo stores False, not True.
                    SetColumnValue(Columns.Ativo, False)
                End If
            End If
        End Set
    End Property
    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo() As Integer
        Get
            ' A NULL AnoLetivo reads as 0; check AnoLetivoHasValue before treating the result as a
            ' year.
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.AnoLetivo)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.AnoLetivo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoLetivoHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.AnoLetivo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.AnoLetivo)
            If (Not value) Then
                SetColumnValue(Columns.AnoLetivo, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.AnoLetivo, 0)
                End If
            End If
        End Set
    End Property
    <XmlAttribute("FK_AnoEscolar")> _
    Public Property FK_AnoEscolar() As Integer
        Get
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.FK_AnoEscolar)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_AnoEscolar, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_AnoEscolarHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_AnoEscolar).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim tmpValue As Int32? = GetColumnValue(Of Int32?)(Columns.FK_AnoEscolar)
            If (Not value) Then
                SetColumnValue(Columns.FK_AnoEscolar, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.FK_AnoEscolar, 0)
                End If
            End If
        End Set
    End Property
    <XmlAttribute("NomeTurma")> _
    Public Property NomeTurma() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeTurma)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NomeTurma, value)
        End Set
    End Property
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                ' A NULL date reads as 1 January 1900 rather than DateTime.MinValue;
                ' CreatedOnHasValue separates this substitute from a stored date.
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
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
        Set(value As Boolean)
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    ' Turning the flag on for a NULL CreatedOn stores 1 January 1900, the same
                    ' value the getter substitutes for NULL.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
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
        Set(value As Boolean)
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If tmpValue.HasValue Then
                Return tmpValue.Value
            Else
                ' DeletedOn uses the same 1900 substitution, so a row with no deletion date reads
                ' as 1 January 1900 unless DeletedOnHasValue is checked.
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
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
        Set(value As Boolean)
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If (Not value) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If (value And Not tmpValue.HasValue) Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
#End Region

#Region "Public Methods"

#End Region

#Region "Shared Finders"

#End Region

#Region "Shared Types"

#End Region

#Region "Shared Methods"

#Region "Typed Insert"
    ''' <summary>
    ''' Every argument has a non-nullable type and each setter writes its value, so all nullable
    ''' columns are saved as values and never as NULL; for example, passing 0 for varIdNivel stores
    ''' 0. The key is left to the identity column.
    ''' </summary>
    Public Shared Sub Insert(varIdNivel As Integer, varIdEscola As Integer, varTipoEns As String, varNumAlunos As Integer, varAtivo As Boolean, varAnoLetivo As Integer, varFK_AnoEscolar As Integer, varNomeTurma As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New D_TurmasEscolas()
        item.IdNivel = varIdNivel
        item.IdEscola = varIdEscola
        item.TipoEns = varTipoEns
        item.NumAlunos = varNumAlunos
        item.Ativo = varAtivo
        item.AnoLetivo = varAnoLetivo
        item.FK_AnoEscolar = varFK_AnoEscolar
        item.NomeTurma = varNomeTurma
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Inside a web request the user name passed to Save comes from the request's identity;
        ' outside one, it comes from the current thread's principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Update"
    ''' <summary>
    ''' Writes every column of the row with the given key without loading that row first, so columns
    ''' that should not change must still be passed their current values.
    ''' </summary>
    Public Shared Sub Update(varPK_TurmasEscolas As Integer, varIdNivel As Integer, varIdEscola As Integer, varTipoEns As String, varNumAlunos As Integer, varAtivo As Boolean, varAnoLetivo As Integer, varFK_AnoEscolar As Integer, varNomeTurma As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New D_TurmasEscolas()
        item.PK_TurmasEscolas = varPK_TurmasEscolas
        item.IdNivel = varIdNivel
        item.IdEscola = varIdEscola
        item.TipoEns = varTipoEns
        item.NumAlunos = varNumAlunos
        item.Ativo = varAtivo
        item.AnoLetivo = varAnoLetivo
        item.FK_AnoEscolar = varFK_AnoEscolar
        item.NomeTurma = varNomeTurma
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Overrides the new state set by the parameterless constructor, so Save updates the row
        ' keyed by PK_TurmasEscolas instead of inserting one.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#End Region

#Region "Typed Columns"
    Public Shared ReadOnly Property PK_TurmasEscolasColumn() As TableSchema.TableColumn
        Get
            ' This positional lookup relies on PK_TurmasEscolas being the first column added in
            ' GetTableSchema; reordering the Add calls there shifts every accessor in this region.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property IdNivelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property TipoEnsColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property NumAlunosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property FK_AnoEscolarColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property NomeTurmaColumn() As TableSchema.TableColumn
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
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 14 is the last of the fifteen columns, DeletedBy.
            Return Schema.Columns(14)
        End Get
    End Property
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column-name strings that the property getters and setters use; renaming a database
    ''' column means updating both the string here and the matching ColumnName in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member; this field meets
        ''' that rule, and the structure is otherwise used only for its shared fields.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_TurmasEscolas As String = "PK_TurmasEscolas"
        Public Shared IdNivel As String = "IdNivel"
        Public Shared IdEscola As String = "IdEscola"
        Public Shared TipoEns As String = "TipoEns"
        Public Shared NumAlunos As String = "NumAlunos"
        Public Shared Ativo As String = "Ativo"
        Public Shared AnoLetivo As String = "AnoLetivo"
        Public Shared FK_AnoEscolar As String = "FK_AnoEscolar"
        Public Shared NomeTurma As String = "NomeTurma"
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
