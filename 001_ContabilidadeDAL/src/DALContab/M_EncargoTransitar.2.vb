' Maps one row of the M_EncargoTransitar table onto a SubSonic ActiveRecord. A shared table schema
' is built once, registered with the SubSonicProviderContabilidade provider, and reused by every
' instance, query and typed-column accessor. Each property reads and writes its column through
' GetColumnValue and SetColumnValue, keyed by the names in the nested Columns structure, so those
' names must match the schema's ColumnName values. Nullable value columns appear as plain value
' types paired with a HasValue flag, and a null reads as a fixed fallback. The shared Insert and
' Update helpers fill a fresh instance and save it under the current web or thread user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

'''<summary>
''' This is an ActiveRecord class which wraps the M_EncargoTransitar table.
'''</summary>
<Serializable()>
Public Class M_EncargoTransitar
    Inherits ActiveRecord(Of M_EncargoTransitar)

#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Sets up the shared schema first, then applies SetDefaults, then marks the record new so a
    ''' later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        Me.InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is not applied here: defaults come from
    ''' ForceDefaults only when useDatabaseDefaults is True. The record is marked new in either
    ''' case.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wraps the base SetDefaults so the parameterless, key and column/value constructors share one
    ''' default step.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Applies defaults before LoadByKey fetches the row whose primary key equals keyID; unlike the
    ''' first two constructors, MarkNew is not called.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same sequence as the key constructor, but LoadByParam selects the row by a column name and
    ''' value, for example Columns.FkEncargo and 5.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor runs this; it only delegates to GetTableSchema, whose IsSchemaInitialized
    ''' check keeps repeated calls from rebuilding the schema.
    ''' </summary>
    Protected Overloads Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema Accessor "

    ''' <summary>
    ''' Builds the schema on first access, so shared callers such as CreateQuery and the typed
    ''' column accessors work before any instance exists.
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
    ''' Runs its body once per type: nine columns are added in a fixed order, the result is stored
    ''' in BaseSchema, and it is registered with the provider under the table name.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_EncargoTransitar", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'Columns
            Dim colvarPKEncargoTransitar As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The order of the Add calls fixes each column's index, from PK_EncargoTransitar at 0
            ' to DeletedBy at 8, and the typed accessors near the end of the class depend on it.
            colvarPKEncargoTransitar.ColumnName = "PK_EncargoTransitar"
            colvarPKEncargoTransitar.DataType = DbType.[Int32]
            colvarPKEncargoTransitar.MaxLength = 0
            ' Auto-increment key: the database assigns the value on insert, and this is the only
            ' column declared non-nullable.
            colvarPKEncargoTransitar.AutoIncrement = True
            colvarPKEncargoTransitar.IsNullable = False
            colvarPKEncargoTransitar.IsPrimaryKey = True
            colvarPKEncargoTransitar.IsForeignKey = False
            colvarPKEncargoTransitar.IsReadOnly = False
            schema.Columns.Add(colvarPKEncargoTransitar)

            Dim colvarFkEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkEncargo.ColumnName = "FkEncargo"
            colvarFkEncargo.DataType = DbType.[Int32]
            colvarFkEncargo.MaxLength = 0
            colvarFkEncargo.AutoIncrement = False
            colvarFkEncargo.IsNullable = True
            colvarFkEncargo.IsPrimaryKey = False
            ' IsForeignKey is False, so the schema declares no relation for this column.
            colvarFkEncargo.IsForeignKey = False
            colvarFkEncargo.IsReadOnly = False
            schema.Columns.Add(colvarFkEncargo)

            Dim colvarRegistoASE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarRegistoASE.ColumnName = "RegistoASE"
            colvarRegistoASE.DataType = DbType.[Boolean]
            colvarRegistoASE.MaxLength = 0
            colvarRegistoASE.AutoIncrement = False
            colvarRegistoASE.IsNullable = True
            colvarRegistoASE.IsPrimaryKey = False
            colvarRegistoASE.IsForeignKey = False
            colvarRegistoASE.IsReadOnly = False
            schema.Columns.Add(colvarRegistoASE)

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
            ' AnsiString with MaxLength 250 describes a non-Unicode variable-length text column;
            ' CreatedBy, ModifiedBy and DeletedBy share this shape.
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

            ' BaseSchema is assigned before registration, so from here on the Schema property
            ' returns this instance without rebuilding.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoTransitar", schema)
        End If
    End Sub

#End Region

#Region " Query Accessor"
    Public Shared Function CreateQuery() As Query
        ' Reading Schema builds the table definition first if no instance or accessor has done so
        ' yet.
        Return New Query(Schema)
    End Function
#End Region

#Region " Columns "

    <XmlAttribute("PK_EncargoTransitar")> _
    Public Property PK_EncargoTransitar() As Integer
        Get
            ' Read directly as Integer because the key column is declared non-nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_EncargoTransitar)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EncargoTransitar, value)
        End Set
    End Property

    <XmlAttribute("FkEncargo")> _
    Public Property FkEncargo() As Integer
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkEncargo)
            ' A null column yields Nothing, which converts to 0 for the Integer return type, so a
            ' null FkEncargo and a stored 0 read the same; FkEncargoHasValue tells them apart.
            If ColumnValue Is Nothing Then
                Return Nothing
            Else
                Return ColumnValue
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a non-null value; clearing the column to null goes through
            ' FkEncargoHasValue = False.
            SetColumnValue(Columns.FkEncargo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkEncargoHasValue() As Boolean
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkEncargo)
            If ColumnValue Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkEncargo)
            ' False clears the column to null. True acts only when the column is null, storing 0,
            ' the Integer default; an existing value such as 7 is left as it is.
            If value = False Then
                SetColumnValue(Columns.FkEncargo, Nothing)
            Else
                If (value = True) And (ColumnValue Is Nothing) Then
                    SetColumnValue(Columns.FkEncargo, CType(Nothing, Integer))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("RegistoASE")> _
    Public Property RegistoASE() As Boolean
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoASE)
            If ColumnValue Is Nothing Then
                ' Null reads as False, the same as a stored False; RegistoASEHasValue
                ' distinguishes them.
                Return Nothing
            Else
                Return ColumnValue
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RegistoASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RegistoASEHasValue() As Boolean
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoASE)
            If ColumnValue Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoASE)
            If value = False Then
                SetColumnValue(Columns.RegistoASE, Nothing)
            Else
                If (value = True) And (ColumnValue Is Nothing) Then
                    ' CType(Nothing, Boolean) is False, so turning the flag on for a null column
                    ' stores False.
                    SetColumnValue(Columns.RegistoASE, CType(Nothing, Boolean))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If ColumnValue Is Nothing Then
                ' Null reads as 1 January 1900; the HasValue setter writes this same date, so
                ' after CreatedOnHasValue = True on a null column the getter returns that date and
                ' CreatedOnHasValue reads True.
                Return New DateTime(1900, 1, 1)
            Else
                Return ColumnValue
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If ColumnValue Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If (value = True) And (ColumnValue Is Nothing) Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' A String can carry Nothing itself, so the text columns have no HasValue companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If ColumnValue Is Nothing Then
                ' Same 1900-01-01 fallback as CreatedOn; check ModifiedOnHasValue to tell a null
                ' from a stored date.
                Return New DateTime(1900, 1, 1)
            Else
                Return ColumnValue
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If ColumnValue Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If (value = True) And (ColumnValue Is Nothing) Then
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
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If ColumnValue Is Nothing Then
                ' Same 1900-01-01 fallback; DeletedOnHasValue is the only way to tell a null
                ' DeletedOn from that stored date.
                Return New DateTime(1900, 1, 1)
            Else
                Return ColumnValue
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If ColumnValue Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim ColumnValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If (value = True) And (ColumnValue Is Nothing) Then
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
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region



#Region "ActiveRecord Support Methods"
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFkEncargo As Integer, ByVal varRegistoASE As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor applies defaults and marks the item new, so Save inserts;
        ' the key is not set here and comes from the auto-increment column.
        Dim item As M_EncargoTransitar = New M_EncargoTransitar()

        ' Each setter below writes a non-null value, so a row inserted through this helper never
        ' has a null FkEncargo, RegistoASE or date column.
        item.FkEncargo = varFkEncargo
        item.RegistoASE = varRegistoASE
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The user name passed to Save comes from the web request when one exists, otherwise from
        ' the thread principal, so the helper runs both inside and outside an HTTP request.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EncargoTransitar As Integer, ByVal varFkEncargo As Integer, ByVal varRegistoASE As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' A fresh instance is filled with the given values; the existing row is not read before
        ' the write.
        Dim item As M_EncargoTransitar = New M_EncargoTransitar()

        item.PK_EncargoTransitar = varPK_EncargoTransitar
        item.FkEncargo = varFkEncargo
        item.RegistoASE = varRegistoASE
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clearing IsNew after the constructor's MarkNew makes Save update the row identified by
        ' varPK_EncargoTransitar instead of inserting a new one.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub




#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_EncargoTransitarColumn() As TableSchema.TableColumn
        Get
            ' Indexes follow the Add order in GetTableSchema; inserting or reordering a column
            ' there shifts every accessor below.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property FkEncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property RegistoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property


#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Column name constants passed to GetColumnValue and SetColumnValue; each must equal the
    ''' ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A VB Structure must declare at least one instance member, so this field lets the type
        ''' compile; the useful members are all Shared.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_EncargoTransitar As String = "PK_EncargoTransitar"
        Public Shared FkEncargo As String = "FkEncargo"
        Public Shared RegistoASE As String = "RegistoASE"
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
