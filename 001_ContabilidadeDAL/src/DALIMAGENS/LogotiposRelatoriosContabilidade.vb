' Maps one row of the LogotiposRelatoriosContabilidade table on the "SubSonicProviderImagens"
' provider to an object holding two binary logos, a boolean flag and audit dates and names, keyed
' by an auto-increment integer. Every constructor calls SetSQLProps first, so the table schema is
' built and registered with the provider once, before any defaults are applied or a row is loaded.
' Properties read and write the underlying record through GetColumnValue and SetColumnValue, keyed
' by the names in the nested Columns structure. Nullable columns are exposed as plain values with
' fallbacks (0, False, 1 Jan 1900), and a paired HasValue property shows or clears the real null.
' The shared Insert and Update methods build a fresh instance, fill every column and save it under
' the current user's name.
Imports SubSonic
Imports System.Xml.Serialization
Namespace DALIMAGENS
#Region " LogotiposRelatoriosContabilidade "

'''<summary>
''' This is an ActiveRecord class which wraps the LogotiposRelatoriosContabilidade table.
'''</summary>
<Serializable()> _
Public Class LogotiposRelatoriosContabilidade
    Inherits ActiveRecord(Of LogotiposRelatoriosContabilidade)
#Region " .ctors and Default Settings "
    ''' <summary>
    ''' Sets up the schema, applies the schema's defaults, then marks the record as new, so a later
    ''' Save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' When useDatabaseDefaults is False neither SetDefaults nor ForceDefaults runs, so the new
    ''' record starts without any defaults applied; it is still marked new either way.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Applies the defaults and then loads the row whose primary key equals keyID; the record is
    ''' not marked new here.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        Me.LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' Loads by an arbitrary column; columnName is expected to be one of the Columns names, such as
    ''' Columns.FK_Escola, with columnValue of a matching type.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        Me.LoadByParam(columnName, columnValue)
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Shared and called from every constructor, so creating the first instance is enough to build
    ''' and register the schema for the whole type.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    ''' <summary>
    ''' Builds the schema lazily when BaseSchema is still Nothing, so the shared column accessors
    ''' and CreateQuery work even before any instance exists.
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
    ''' The IsSchemaInitialized guard keeps the schema from being built twice. Columns are added in
    ''' a fixed order, and that order becomes the index used by the *Column properties (PK 0 through
    ''' ModifiedBy 8), so inserting or reordering a column here shifts every one of those indexes.
    ''' </summary>
    Private Overloads Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("LogotiposRelatoriosContabilidade", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKLogotipoRelatorioContabilidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKLogotipoRelatorioContabilidade.ColumnName = "PK_LogotipoRelatorioContabilidade"
            colvarPKLogotipoRelatorioContabilidade.DataType = DbType.Int32
            colvarPKLogotipoRelatorioContabilidade.MaxLength = 0
            ' Auto-increment primary key: Insert never assigns it, and the database supplies the
            ' value.
            colvarPKLogotipoRelatorioContabilidade.AutoIncrement = True
            colvarPKLogotipoRelatorioContabilidade.IsNullable = False
            colvarPKLogotipoRelatorioContabilidade.IsPrimaryKey = True
            colvarPKLogotipoRelatorioContabilidade.IsForeignKey = False
            colvarPKLogotipoRelatorioContabilidade.IsReadOnly = False
            schema.Columns.Add(colvarPKLogotipoRelatorioContabilidade)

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

            Dim colvarLogotipoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarLogotipoEscola.ColumnName = "LogotipoEscola"
            colvarLogotipoEscola.DataType = DbType.Binary
            ' MaxLength is Int32.MaxValue, so the logo column has no practical size limit in the
            ' schema.
            colvarLogotipoEscola.MaxLength = 2147483647
            colvarLogotipoEscola.AutoIncrement = False
            colvarLogotipoEscola.IsNullable = True
            colvarLogotipoEscola.IsPrimaryKey = False
            colvarLogotipoEscola.IsForeignKey = False
            colvarLogotipoEscola.IsReadOnly = False
            schema.Columns.Add(colvarLogotipoEscola)

            Dim colvarLogotipoMinisterio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarLogotipoMinisterio.ColumnName = "LogotipoMinisterio"
            colvarLogotipoMinisterio.DataType = DbType.Binary
            colvarLogotipoMinisterio.MaxLength = 2147483647
            colvarLogotipoMinisterio.AutoIncrement = False
            colvarLogotipoMinisterio.IsNullable = True
            colvarLogotipoMinisterio.IsPrimaryKey = False
            colvarLogotipoMinisterio.IsForeignKey = False
            colvarLogotipoMinisterio.IsReadOnly = False
            schema.Columns.Add(colvarLogotipoMinisterio)

            Dim colvarLogotipoEscolaDireita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarLogotipoEscolaDireita.ColumnName = "LogotipoEscolaDireita"
            colvarLogotipoEscolaDireita.DataType = DbType.Boolean
            colvarLogotipoEscolaDireita.MaxLength = 0
            colvarLogotipoEscolaDireita.AutoIncrement = False
            colvarLogotipoEscolaDireita.IsNullable = True
            colvarLogotipoEscolaDireita.IsPrimaryKey = False
            colvarLogotipoEscolaDireita.IsForeignKey = False
            colvarLogotipoEscolaDireita.IsReadOnly = False
            schema.Columns.Add(colvarLogotipoEscolaDireita)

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
            ' Audit name columns are non-Unicode strings of at most 50 characters.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' BaseSchema is assigned before the provider registration, so the Schema property sees
            ' it as built from this point on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("LogotiposRelatoriosContabilidade", schema)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so the query also works when no instance has
    ''' been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_LogotipoRelatorioContabilidade")> _
    Public Property PK_LogotipoRelatorioContabilidade As Integer
        Get
            ' The primary key is not nullable, so it is read as a plain Integer with no null
            ' fallback.
            Return Me.GetColumnValue(Of Integer)(Columns.PK_LogotipoRelatorioContabilidade)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_LogotipoRelatorioContabilidade, value)
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola As Integer
        Get
            ' A null FK_Escola reads as 0, so a stored 0 and a missing value look the same; check
            ' FK_EscolaHasValue to tell them apart.
            Dim val As Integer? = Me.GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not (val.HasValue) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this helper out of XML serialization; only the value property is written as
    ''' an attribute.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If (Me.GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Setting False clears the column to null. Setting True only fills in 0 when the
            ' column is currently null; for example, null becomes 0, while an existing 7 stays 7.
            Dim val As Integer? = Me.GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not (value) Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not (val.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raw image bytes are stored as given; null is allowed and is returned as Nothing.
    ''' </summary>
    <XmlAttribute("LogotipoEscola")> _
    Public Property LogotipoEscola As Byte()
        Get
            Return Me.GetColumnValue(Of Byte())(Columns.LogotipoEscola)
        End Get
        Set(value As Byte())
            SetColumnValue(Columns.LogotipoEscola, value)
        End Set
    End Property

    <XmlAttribute("LogotipoMinisterio")> _
    Public Property LogotipoMinisterio As Byte()
        Get
            Return Me.GetColumnValue(Of Byte())(Columns.LogotipoMinisterio)
        End Get
        Set(value As Byte())
            SetColumnValue(Columns.LogotipoMinisterio, value)
        End Set
    End Property

    <XmlAttribute("LogotipoEscolaDireita")> _
    Public Property LogotipoEscolaDireita As Boolean
        Get
            ' A null flag reads as False, the same as a stored False;
            ' LogotipoEscolaDireitaHasValue tells the two apart.
            Dim val As Boolean? = Me.GetColumnValue(Of Boolean?)(Columns.LogotipoEscolaDireita)
            If Not (val.HasValue) Then
                Return False
            Else
                Return val.Value
            End If
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.LogotipoEscolaDireita, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property LogotipoEscolaDireitaHasValue() As Boolean
        Get
            If (Me.GetColumnValue(Of Boolean?)(Columns.LogotipoEscolaDireita).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Setting True on a null flag stores False, so HasValue becomes True while the flag
            ' still reads False.
            Dim val As Boolean? = Me.GetColumnValue(Of Boolean?)(Columns.LogotipoEscolaDireita)
            If Not (value) Then
                SetColumnValue(Columns.LogotipoEscolaDireita, Nothing)
            ElseIf value And Not (val.HasValue) Then
                SetColumnValue(Columns.LogotipoEscolaDireita, False)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
        Get
            ' A null CreatedOn reads as 1 Jan 1900, which is the fallback the getter returns when
            ' no date is stored.
            Dim val As Date? = Me.GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not (val.HasValue) Then
                Return New Date(1900, 1, 1)
            Else
                Return val.Value
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If (Me.GetColumnValue(Of Date?)(Columns.CreatedOn).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim val As Date? = Me.GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not (value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not (val.HasValue) Then
                ' Setting True on a null date stores the same 1 Jan 1900 value the getter uses as
                ' its fallback.
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            ' Returned as stored; a null column comes back as Nothing, with no fallback.
            Return Me.GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
        Get
            ' Same fallback as CreatedOn: a null ModifiedOn reads as 1 Jan 1900.
            Dim val As Date? = Me.GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not (val.HasValue) Then
                Return New Date(1900, 1, 1)
            Else
                Return val.Value
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If (Me.GetColumnValue(Of Date?)(Columns.ModifiedOn).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' False clears ModifiedOn; True fills in 1 Jan 1900 only when it is null.
            Dim val As Date? = Me.GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not (value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not (val.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return Me.GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property


#End Region

#Region "Methods"
    ''' <summary>
    ''' The new instance is marked new by its constructor, so Save inserts a row; the primary key is
    ''' left for the database to generate and is not returned. The value-typed arguments are always
    ''' written as values, so this method cannot store null in FK_Escola, LogotipoEscolaDireita or
    ''' the dates.
    ''' </summary>
    Public Shared Sub Insert(varFK_Escola As Integer, varLogotipoEscola As Byte(), varLogotipoMinisterio As Byte(), varLogotipoEscolaDireita As Boolean, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String)
        Dim item As New LogotiposRelatoriosContabilidade()
        item.FK_Escola = varFK_Escola
        item.LogotipoEscola = varLogotipoEscola
        item.LogotipoMinisterio = varLogotipoMinisterio
        item.LogotipoEscolaDireita = varLogotipoEscolaDireita
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy

        ' HttpContext.Current is set only inside a web request; outside one, such as in a service
        ' or test, the thread's principal supplies the user name passed to Save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    ''' <summary>
    ''' Does not load the row first. Every column is overwritten with the given arguments, so any
    ''' value a caller leaves out of its arguments is replaced in the database.
    ''' </summary>
    Public Shared Sub Update(varPK_LogotipoRelatorioContabilidade As Integer, varFK_Escola As Integer, varLogotipoEscola As Byte(), varLogotipoMinisterio As Byte(), varLogotipoEscolaDireita As Boolean, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String)
        Dim item As New LogotiposRelatoriosContabilidade()
        item.PK_LogotipoRelatorioContabilidade = varPK_LogotipoRelatorioContabilidade
        item.FK_Escola = varFK_Escola
        item.LogotipoEscola = varLogotipoEscola
        item.LogotipoMinisterio = varLogotipoMinisterio
        item.LogotipoEscolaDireita = varLogotipoEscolaDireita
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Without this, the MarkNew done by the constructor would make Save insert a new row
        ' instead of updating the one with this primary key.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Columns Props"
    ''' <summary>
    ''' Each column accessor returns the schema column by position, relying on the order in which
    ''' GetTableSchema adds the columns.
    ''' </summary>
    Public Shared ReadOnly Property PK_LogotipoRelatorioContabilidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property LogotipoEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property LogotipoMinisterioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property LogotipoEscolaDireitaColumn() As TableSchema.TableColumn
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
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' A Visual Basic Structure must declare at least one instance member, which is the only role
    ''' of x; the shared strings are the column names passed to GetColumnValue and SetColumnValue.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_LogotipoRelatorioContabilidade As String = "PK_LogotipoRelatorioContabilidade"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared LogotipoEscola As String = "LogotipoEscola"
        Public Shared LogotipoMinisterio As String = "LogotipoMinisterio"
        Public Shared LogotipoEscolaDireita As String = "LogotipoEscolaDireita"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region

End Class
#End Region
End Namespace
