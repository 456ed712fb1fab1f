' Maps one database table to an active-record object built on SubSonic. A shared schema describing
' nine columns is built once, registered with a named data provider, and then used by every
' instance to read and write column values by name. Every constructor runs the schema setup first.
' It then either applies defaults and marks the record new, or loads an existing row by key or by
' a column/value pair. Typed properties turn nullable columns into plain values with fallbacks,
' and paired HasValue properties expose and control the nulls. Two shared helpers insert or update
' a row from loose arguments and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' The XmlAttribute and XmlIgnore markers on the properties decide the XML shape: each column value
''' becomes an attribute, and the HasValue flags are left out.
''' </summary>
<Serializable()> _
Public Class D_POCEASESetorCusto
    Inherits ActiveRecord(Of D_POCEASESetorCusto)
#Region " Constructors  "

    ''' <summary>
    ''' Builds the schema before anything touches column values, applies defaults, and marks the
    ''' record new so a later Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. Passing False leaves
    ''' every column unset, and passing True applies the database defaults through ForceDefaults
    ''' instead.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so the constructors share one place that applies defaults before loading.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Loads an existing row by primary key and does not call MarkNew, so the instance represents
    ''' stored data rather than a new record.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column name and value. Use the Columns names so the string matches the
    ''' schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point called by every constructor and by the Schema accessor. It is cheap to
    ''' repeat because GetTableSchema does its work only once.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub


#End Region
#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema lazily if needed, so shared members such as CreateQuery and the typed
    ''' column properties work before any instance has been created.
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
    ''' Runs only while IsSchemaInitialized is False. The order of the Columns.Add calls fixes each
    ''' column's position, which the typed column properties further down read by index 0 to 8.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("D_POCEASESetorCusto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_PoceAseSetorCusto As New TableSchema.TableColumn(schema)
            ' Auto-increment and not nullable, so the database assigns the key on insert. Insert
            ' never sets it, while Update must supply it.
            colvarPK_PoceAseSetorCusto.ColumnName = "PK_PoceAseSetorCusto"
            colvarPK_PoceAseSetorCusto.DataType = DbType.Int32
            colvarPK_PoceAseSetorCusto.MaxLength = 0
            colvarPK_PoceAseSetorCusto.AutoIncrement = True
            colvarPK_PoceAseSetorCusto.IsNullable = False
            colvarPK_PoceAseSetorCusto.IsPrimaryKey = True
            colvarPK_PoceAseSetorCusto.IsForeignKey = False
            colvarPK_PoceAseSetorCusto.IsReadOnly = False
            schema.Columns.Add(colvarPK_PoceAseSetorCusto)

            Dim colvarFK_PoceAseSetor As New TableSchema.TableColumn(schema)
            ' Nullable integer, which is why its property comes with a FK_PoceAseSetorHasValue
            ' flag.
            colvarFK_PoceAseSetor.ColumnName = "FK_PoceAseSetor"
            colvarFK_PoceAseSetor.DataType = DbType.Int32
            colvarFK_PoceAseSetor.MaxLength = 0
            colvarFK_PoceAseSetor.AutoIncrement = False
            colvarFK_PoceAseSetor.IsNullable = True
            colvarFK_PoceAseSetor.IsPrimaryKey = False
            colvarFK_PoceAseSetor.IsForeignKey = False
            colvarFK_PoceAseSetor.IsReadOnly = False
            schema.Columns.Add(colvarFK_PoceAseSetor)

            Dim colvarTipoCusto As New TableSchema.TableColumn(schema)
            ' AnsiString columns map to non-Unicode text. MaxLength is the declared width: 50 here
            ' and for CodigoPOCCusto, 100 for NomeCusto and both user-name columns.
            colvarTipoCusto.ColumnName = "TipoCusto"
            colvarTipoCusto.DataType = DbType.AnsiString
            colvarTipoCusto.MaxLength = 50
            colvarTipoCusto.AutoIncrement = False
            colvarTipoCusto.IsNullable = True
            colvarTipoCusto.IsPrimaryKey = False
            colvarTipoCusto.IsForeignKey = False
            colvarTipoCusto.IsReadOnly = False
            schema.Columns.Add(colvarTipoCusto)

            Dim colvarNomeCusto As New TableSchema.TableColumn(schema)
            colvarNomeCusto.ColumnName = "NomeCusto"
            colvarNomeCusto.DataType = DbType.AnsiString
            colvarNomeCusto.MaxLength = 100
            colvarNomeCusto.AutoIncrement = False
            colvarNomeCusto.IsNullable = True
            colvarNomeCusto.IsPrimaryKey = False
            colvarNomeCusto.IsForeignKey = False
            colvarNomeCusto.IsReadOnly = False
            schema.Columns.Add(colvarNomeCusto)

            Dim colvarCodigoPOCCusto As New TableSchema.TableColumn(schema)
            colvarCodigoPOCCusto.ColumnName = "CodigoPOCCusto"
            colvarCodigoPOCCusto.DataType = DbType.AnsiString
            colvarCodigoPOCCusto.MaxLength = 50
            colvarCodigoPOCCusto.AutoIncrement = False
            colvarCodigoPOCCusto.IsNullable = True
            colvarCodigoPOCCusto.IsPrimaryKey = False
            colvarCodigoPOCCusto.IsForeignKey = False
            colvarCodigoPOCCusto.IsReadOnly = False
            schema.Columns.Add(colvarCodigoPOCCusto)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            ' This column and the other three audit columns are all nullable. The two dates get
            ' default-date fallbacks in their properties.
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
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Stored in the shared BaseSchema so every instance and the Schema accessor share one
            ' definition. It is then registered with the provider under the table name so queries
            ' can look it up by name.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEASESetorCusto", schema)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so the query works even if no instance has been
    ''' constructed yet.
    ''' </summary>
    Public Overloads Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props  "

    <XmlAttribute("PK_PoceAseSetorCusto")> _
    Public Property PK_PoceAseSetorCusto() As Integer
        Get
            ' The key column is not nullable, so it is read directly as Integer with no null
            ' handling.
            Return GetColumnValue(Of Integer)(Columns.PK_PoceAseSetorCusto)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceAseSetorCusto, value)
        End Set
    End Property

    <XmlAttribute("FK_PoceAseSetor")> _
    Public Property FK_PoceAseSetor() As Integer
        Get
            ' A database null comes back as 0, so 0 can mean either null or a stored zero. Check
            ' FK_PoceAseSetorHasValue to tell them apart.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceAseSetor)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_PoceAseSetor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_PoceAseSetorHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceAseSetor).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes a null. True writes 0 only if the column is currently null, and
            ' otherwise leaves the value alone. Example: with 7 stored, setting True keeps 7,
            ' setting False gives null, and setting True again gives 0.
            Dim hasValueOld As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceAseSetor)
            If Not value Then
                SetColumnValue(Columns.FK_PoceAseSetor, Nothing)
            ElseIf value And Not hasValueOld.HasValue Then
                SetColumnValue(Columns.FK_PoceAseSetor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoCusto")> _
    Public Property TipoCusto() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoCusto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoCusto, value)
        End Set
    End Property

    <XmlAttribute("NomeCusto")> _
    Public Property NomeCusto() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeCusto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeCusto, value)
        End Set
    End Property

    <XmlAttribute("CodigoPOCCusto")> _
    Public Property CodigoPOCCusto() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPOCCusto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCCusto, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date is reported as 1 January 1900 rather than raising an error. Because the
            ' setter accepts only a DateTime, reading a null and writing it back stores that date
            ' instead of null.
            Dim result = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If (result Is Nothing) Then
                Return New DateTime(1900, 1, 1)
            Else
                Return CType(result, DateTime)
            End If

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
            ' Same rules as the FK_PoceAseSetor flag, except that True on a null column writes the
            ' 1 January 1900 fallback date instead of 0.
            Dim hasValueOld As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not hasValueOld.HasValue Then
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
            ' Same null-to-1900 fallback as CreatedOn.
            Dim result = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If (result Is Nothing) Then
                Return New DateTime(1900, 1, 1)
            Else
                Return CType(result, DateTime)
            End If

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
            ' Same flag behaviour as CreatedOnHasValue, applied to ModifiedOn.
            Dim hasValueOld As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not hasValueOld.HasValue Then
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

#End Region

#Region " Inserts and Updates "



    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_PoceAseSetor As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The parameterless constructor applies defaults and marks the item new, so Save performs
        ' an insert. The key is left for the database to generate.
        Dim item As New D_POCEASESetorCusto()

        item.FK_PoceAseSetor = varFK_PoceAseSetor

        item.TipoCusto = varTipoCusto

        item.NomeCusto = varNomeCusto

        item.CodigoPOCCusto = varCodigoPOCCusto

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Uses the web request's user name when running inside an HTTP request, and otherwise the
        ' current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)

        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub


    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceAseSetorCusto As Integer, ByVal varFK_PoceAseSetor As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Builds a fresh instance instead of loading the row. Every column is therefore
        ' overwritten with the arguments, and none keeps its stored value. The date arguments are
        ' DateTime, so a null date cannot be preserved here.
        Dim item As New D_POCEASESetorCusto()

        item.PK_PoceAseSetorCusto = varPK_PoceAseSetorCusto

        item.FK_PoceAseSetor = varFK_PoceAseSetor

        item.TipoCusto = varTipoCusto

        item.NomeCusto = varNomeCusto

        item.CodigoPOCCusto = varCodigoPOCCusto

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clears the new-record mark that the constructor set, so Save treats this as an existing
        ' row identified by the key assigned above.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Typed Columns  "

    Public Shared ReadOnly Property PK_PoceAseSetorCustoColumn() As TableSchema.TableColumn
        Get
            ' Indexes follow the order columns were added in GetTableSchema. Inserting or
            ' reordering a column there shifts every typed column accessor below.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_PoceAseSetorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPOCCustoColumn() As TableSchema.TableColumn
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
    ''' Shared column-name strings that the properties pass to GetColumnValue and SetColumnValue.
    ''' Each must match a ColumnName in the schema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and this field
        ''' satisfies that rule.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_PoceAseSetorCusto As String = "PK_PoceAseSetorCusto"

        Public Shared FK_PoceAseSetor As String = "FK_PoceAseSetor"

        Public Shared TipoCusto As String = "TipoCusto"

        Public Shared NomeCusto As String = "NomeCusto"

        Public Shared CodigoPOCCusto As String = "CodigoPOCCusto"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class
End Namespace
