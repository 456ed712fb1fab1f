' Maps rows of the D_TipoMovimentoFolhaCofre table (dbo schema, Contabilidade provider) onto a
' SubSonic ActiveRecord with seven columns: an auto-increment integer key, two text fields, and
' created and modified audit pairs. Every constructor first makes sure the shared table schema
' exists, then either applies defaults and marks the record new, or loads an existing row by key
' or by column. Property accessors read and write values through the Columns name constants, while
' the typed column accessors return schema columns by position. Because of this, the column order
' and names in GetTableSchema must stay in step with both. Shared Insert and Update fill a fresh
' record and save it under the current web user's name, or the thread user's name outside a web
' request.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities


Namespace DALContab

''' <summary>
''' This is an ActiveRecord class which wraps the tblDTipoMovimentoFolhaCofre table.
''' </summary>
<Serializable> _
Public Class D_TipoMovimentoFolhaCofre
    Inherits ActiveRecord(Of D_TipoMovimentoFolhaCofre)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' A fresh record meant for insertion. Class defaults are applied before MarkNew, so a later
    ''' Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' SetDefaults is never called here. With False the record gets no defaults at all, and with
    ''' True only ForceDefaults fills them in, before the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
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
    ''' Loads an existing row by primary key. Defaults are set first and are then overwritten by
    ''' whatever values the load brings in.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row where columnName equals columnValue. columnName should match one of the
    ''' Columns constants so that it names a real column.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called at the start of every constructor and by Schema, so the shared schema exists before
    ''' any column value is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
    ''' typed column accessors work even before any instance has been created.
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
        ' The body runs only while IsSchemaInitialized is false, so the column list is built and
        ' registered with the provider once per type, not on every construction.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_TipoMovimentoFolhaCofre", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKTipoMovimentoFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKTipoMovimentoFolhaCofre.ColumnName = "PK_TipoMovimentoFolhaCofre"
            colvarPKTipoMovimentoFolhaCofre.DataType = DbType.Int32
            colvarPKTipoMovimentoFolhaCofre.MaxLength = 0
            ' The database assigns this key on insert. Insert below never sets it, and only Update
            ' supplies it, to pick the target row.
            colvarPKTipoMovimentoFolhaCofre.AutoIncrement = True
            colvarPKTipoMovimentoFolhaCofre.IsNullable = False
            colvarPKTipoMovimentoFolhaCofre.IsPrimaryKey = True
            colvarPKTipoMovimentoFolhaCofre.IsForeignKey = False
            colvarPKTipoMovimentoFolhaCofre.IsReadOnly = False

            ' The order of the Add calls fixes each column's index: the key is 0 and ModifiedBy is
            ' 6, which is what the typed column accessors further down depend on.
            schema.Columns.Add(colvarPKTipoMovimentoFolhaCofre)


            Dim colvarCodigoMovimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoMovimento.ColumnName = "CodigoMovimento"
            colvarCodigoMovimento.DataType = DbType.AnsiString
            colvarCodigoMovimento.MaxLength = 50
            colvarCodigoMovimento.AutoIncrement = False
            colvarCodigoMovimento.IsNullable = True
            colvarCodigoMovimento.IsPrimaryKey = False
            colvarCodigoMovimento.IsForeignKey = False
            colvarCodigoMovimento.IsReadOnly = False

            schema.Columns.Add(colvarCodigoMovimento)

            Dim colvarDescricaoMovimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricaoMovimento.ColumnName = "DescricaoMovimento"
            colvarDescricaoMovimento.DataType = DbType.AnsiString
            colvarDescricaoMovimento.MaxLength = 255
            colvarDescricaoMovimento.AutoIncrement = False
            colvarDescricaoMovimento.IsNullable = True
            colvarDescricaoMovimento.IsPrimaryKey = False
            colvarDescricaoMovimento.IsForeignKey = False
            colvarDescricaoMovimento.IsReadOnly = False

            schema.Columns.Add(colvarDescricaoMovimento)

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

            ' Assigning BaseSchema makes the Schema property return this object from now on. The
            ' provider registration that follows, under the table name, lets provider-level
            ' queries look the schema up.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_TipoMovimentoFolhaCofre", schema)
        End If
    End Sub

    ''' <summary>
    ''' Builds the query through Schema rather than BaseSchema, so the lazy schema build still
    ''' happens if nothing has touched this type yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' Each column serializes to XML as an attribute of the same name. The HasValue helpers are
    ''' excluded from serialization.
    ''' </summary>
    <XmlAttribute("PK_TipoMovimentoFolhaCofre")> _
    Public Property PK_TipoMovimentoFolhaCofre() As Integer
        Get
            ' Values are looked up by the Columns strings, so each string must equal the
            ' ColumnName given in GetTableSchema.
            Return GetColumnValue(Of Integer)(Columns.PK_TipoMovimentoFolhaCofre)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_TipoMovimentoFolhaCofre, value)
        End Set
    End Property

    <XmlAttribute("CodigoMovimento")> _
    Public Property CodigoMovimento() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoMovimento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoMovimento, value)
        End Set
    End Property

    <XmlAttribute("DescricaoMovimento")> _
    Public Property DescricaoMovimento() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoMovimento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoMovimento, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim Result As DateTime
            ' DateTime cannot hold null, so a database null is reported as 1 January 1900. A
            ' stored 1900-01-01 and a null therefore read the same here, and only
            ' CreatedOnHasValue tells them apart.
            Dim TmpVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If TmpVal.HasValue Then
                Result = TmpVal.Value
            Else
                Result = New DateTime(1900, 1, 1)
            End If
            Return Result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim Result As Boolean
            ' True exactly when the underlying column value is not null. It ignores the 1900
            ' sentinel that the CreatedOn getter substitutes.
            Dim TmpVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If TmpVal.HasValue Then
                Result = True
            Else
                Result = False
            End If
            Return Result
        End Get
        Set(ByVal value As Boolean)
            Dim TmpNullableVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' False clears the column to null. True writes the 1900-01-01 sentinel only when the
            ' column is currently null, and keeps an existing date unchanged. Setting True
            ' therefore never overwrites real data.
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And Not TmpNullableVal.HasValue Then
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
            Dim Result As DateTime
            ' Same null-to-1900 mapping as CreatedOn, so callers that care about a real null must
            ' check ModifiedOnHasValue.
            Dim TmpVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If TmpVal.HasValue Then
                Result = TmpVal.Value
            Else
                Result = New DateTime(1900, 1, 1)
            End If
            Return Result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim Result As Boolean
            Dim TmpVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If TmpVal.HasValue Then
                Result = True
            Else
                Result = False
            End If
            Return Result
        End Get
        Set(ByVal value As Boolean)
            Dim TmpNullableVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Mirrors the CreatedOnHasValue setter: False nulls the column, and True fills in
            ' 1900-01-01 only when it is null.
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And Not TmpNullableVal.HasValue Then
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

    '''<summary>
    ''' Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varCodigoMovimento As String, ByVal varDescricaoMovimento As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Starts from the parameterless constructor, so the record is marked new and Save inserts
        ' it. The key is left for the database to assign.
        Dim item As New D_TipoMovimentoFolhaCofre()

        item.CodigoMovimento = varCodigoMovimento

        item.DescricaoMovimento = varDescricaoMovimento

        ' The date parameters are plain DateTime values, so a record inserted through this method
        ' never has CreatedOn or ModifiedOn null.
        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside an ASP.NET request, Save gets the request user's name. Otherwise it gets the
        ' current thread principal's name.
        If (System.Web.HttpContext.Current Is Nothing) Then
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        Else
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        End If
    End Sub

    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_TipoMovimentoFolhaCofre As Integer, ByVal varCodigoMovimento As String, ByVal varDescricaoMovimento As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' No row is loaded first. Every column, including CreatedOn and CreatedBy, is overwritten
        ' with the arguments, so callers must pass the existing values for fields they mean to
        ' keep.
        Dim item As New D_TipoMovimentoFolhaCofre()

        item.PK_TipoMovimentoFolhaCofre = varPK_TipoMovimentoFolhaCofre

        item.CodigoMovimento = varCodigoMovimento

        item.DescricaoMovimento = varDescricaoMovimento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clearing IsNew makes Save issue an update for the row with the given key instead of
        ' inserting a new row.
        item.IsNew = False
        If (System.Web.HttpContext.Current Is Nothing) Then
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        Else
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_TipoMovimentoFolhaCofreColumn() As TableSchema.TableColumn
        Get
            ' Position 0 relies on the Add order in GetTableSchema. Reordering columns there would
            ' make this and the following accessors return the wrong columns.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoMovimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoMovimentoColumn() As TableSchema.TableColumn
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

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column name strings shared by the property accessors and by callers that build queries or
    ''' call the name-and-value constructor.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance field, and the shared names
        ''' alone would not satisfy that rule.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' Each value must equal the ColumnName given in GetTableSchema, because GetColumnValue and
        ''' SetColumnValue find columns by these strings.
        ''' </summary>
        Public Shared PK_TipoMovimentoFolhaCofre As String = "PK_TipoMovimentoFolhaCofre"
        Public Shared CodigoMovimento As String = "CodigoMovimento"
        Public Shared DescricaoMovimento As String = "DescricaoMovimento"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

#End Region

End Class
End Namespace
