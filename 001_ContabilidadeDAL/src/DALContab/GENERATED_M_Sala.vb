' Maps the dbo table M_Sala onto SubSonic's ActiveRecord and ActiveList base types, through the
' provider named "SubSonicProviderContabilidade". Each M_Sala constructor builds the table schema
' once and registers it with that provider before it sets defaults or loads a row. Every property
' reads and writes the record's column store through GetColumnValue and SetColumnValue, keyed by
' the Columns name strings. Nullable boolean and date columns are exposed as non-nullable values
' with fallbacks, and paired with HasValue properties that tell a real value from a null.
' M_SalaCollection.Filter prunes an already loaded list in memory against its equality Wheres.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

'''<summary>
''' Strongly-typed collection for the M_Sala class.
''' </summary>
<Serializable()> _
Public Class M_SalaCollection
    Inherits ActiveList(Of M_Sala, M_SalaCollection)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Removes from this list, in memory, every item whose property differs from the ParameterValue
    ''' of an Equals condition in Wheres. No database query is issued. An item is kept only if it
    ''' passes every Equals condition.
    ''' </summary>
    Public Function Filter() As M_SalaCollection

        ' Walks from the last index down to 0, so removing item i never shifts the positions of
        ' the items still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_Sala = Me(i)

            For Each Where As Where In Wheres

                Dim ThinksRemove As Boolean = False

                ' Each Where.ColumnName must match a readable public property name of the item,
                ' such as the Columns names. propInfo is used without a check for Nothing.
                Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If propInfo.CanRead Then
                    Dim itemValue As Object = propInfo.GetValue(item, Nothing)

                    ' Only Comparison.Equals is evaluated. A Where with any other comparison
                    ' leaves ThinksRemove False, so it never removes an item.
                    Select Case Where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals on boxed values also compares their types. PK_Sala 3
                            ' matches an Integer 3, but not a Long 3 or the string "3". Example:
                            ' with a Where of PK_Sala Equals 4, an item with PK_Sala 3 is removed,
                            ' and an item with PK_Sala 4 is kept.
                            If Not Object.Equals(itemValue, Where.ParameterValue) Then
                                ThinksRemove = True
                            End If
                    End Select
                End If

                If ThinksRemove Then
                    Me.Remove(item)
                    ' Once the item is removed, its remaining Wheres are skipped, so it is never
                    ' removed twice.
                    Exit For
                End If
            Next
        Next
        ' Returns this same pruned instance, not a filtered copy.
        Return Me
    End Function

End Class

'''<summary>
''' This is an ActiveRecord class which wraps the M_Sala table.
''' </summary>
<Serializable()> _
Public Class M_Sala
    Inherits ActiveRecord(Of M_Sala)

#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Blank record: the schema is built first, then the defaults are set, then the record is
    ''' flagged as new for a later Save.
    ''' </summary>
    Public Sub New()

        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults entirely. It calls ForceDefaults only when useDatabaseDefaults is True,
    ''' and it still marks the record new.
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
    ''' Loads an existing row by primary key. MarkNew is not called here, unlike in the two
    ''' constructors above.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row that matches one column value. columnName is expected to be one of the Columns
    ''' names.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor "

    ''' <summary>
    ''' Builds the schema lazily, so shared members such as CreateQuery and the typed column
    ''' accessors work before any instance exists.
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

        ' Guards against building and registering the schema twice across instances and repeated
        ' calls.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As New TableSchema.Table("M_Sala", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns

            Dim colvarPKSala As New TableSchema.TableColumn(tblSchema)
            ' PK_Sala is the auto-increment primary key, so Insert leaves it unset and the
            ' database supplies it.
            colvarPKSala.ColumnName = "PK_Sala"
            colvarPKSala.DataType = DbType.Int32
            colvarPKSala.MaxLength = 0
            colvarPKSala.AutoIncrement = True
            colvarPKSala.IsNullable = False
            colvarPKSala.IsPrimaryKey = True
            colvarPKSala.IsForeignKey = False
            colvarPKSala.IsReadOnly = False
            tblSchema.Columns.Add(colvarPKSala)

            Dim colvarAbreviatura As New TableSchema.TableColumn(tblSchema)
            colvarAbreviatura.ColumnName = "Abreviatura"
            colvarAbreviatura.DataType = DbType.AnsiString
            ' A MaxLength is given only for the AnsiString columns: 50 here and 250 for the By
            ' columns. Non-string columns use 0.
            colvarAbreviatura.MaxLength = 50
            colvarAbreviatura.AutoIncrement = False
            colvarAbreviatura.IsNullable = True
            colvarAbreviatura.IsPrimaryKey = False
            colvarAbreviatura.IsForeignKey = False
            colvarAbreviatura.IsReadOnly = False
            tblSchema.Columns.Add(colvarAbreviatura)

            Dim colvarAtiva As New TableSchema.TableColumn(tblSchema)
            colvarAtiva.ColumnName = "Ativa"
            colvarAtiva.DataType = DbType.Boolean
            colvarAtiva.MaxLength = 0
            colvarAtiva.AutoIncrement = False
            colvarAtiva.IsNullable = True
            colvarAtiva.IsPrimaryKey = False
            colvarAtiva.IsForeignKey = False
            colvarAtiva.IsReadOnly = False
            tblSchema.Columns.Add(colvarAtiva)

            Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tblSchema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarDeletedBy)


            ' BaseSchema is set before the provider registration, so Schema returns this table
            ' from here on.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Sala", tblSchema)
        End If
    End Sub

#End Region

#Region " Query Accessor"

    Public Shared Function CreateQuery() As Query
        ' Reads through Schema rather than BaseSchema, so the schema is built on first use.
        Return New Query(Schema)
    End Function

#End Region

#Region " Property Settings "

    <XmlAttribute("PK_Sala")> _
    Public Property PK_Sala() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Sala)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_Sala, value)
        End Set
    End Property

    <XmlAttribute("Abreviatura")> _
    Public Property Abreviatura() As String
        Get
            Return GetColumnValue(Of String)(Columns.Abreviatura)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Abreviatura, value)
        End Set
    End Property

    <XmlAttribute("Ativa")> _
    Public Property Ativa() As Boolean
        Get
            ' A NULL Ativa reads as False. Use AtivaHasValue to tell a stored False from a NULL.
            Dim prop As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativa)
            If Not prop.HasValue Then
                Return False
            Else
                Return prop.Value
            End If
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.Ativa, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AtivaHasValue() As Boolean
        Get
            ' True only when the column holds a non-null value, whatever that value is.
            Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativa) Is Nothing
        End Get
        Set(value As Boolean)
            ' Setting False writes NULL to the column. Setting True stores False only if the
            ' column is currently NULL, so an existing True or False is left untouched.
            If Not value Then
                SetColumnValue(Columns.Ativa, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativa) Is Nothing Then
                    SetColumnValue(Columns.Ativa, False)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            ' A NULL date reads as 1 January 1900. A stored 1900-01-01 therefore looks the same as
            ' a NULL unless CreatedOnHasValue is checked.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not prop.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                ' Turning HasValue on for a NULL date stores the same 1900-01-01 fallback that the
                ' getter reports.
                If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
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
            Dim result As DateTime
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not prop.HasValue Then
                ' ModifiedOn uses the same 1900-01-01 fallback, paired with ModifiedOnHasValue.
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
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
            Dim result As DateTime
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not prop.HasValue Then
                ' DeletedOn uses the same 1900-01-01 fallback, paired with DeletedOnHasValue.
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value And GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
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

#Region " ActiveRecord support "

    ''' <summary>
    ''' Creates and saves a new row. Every parameter is non-nullable, so Ativa and the three dates
    ''' are always written as values, never NULL.
    ''' </summary>
    Public Shared Sub Insert(ByVal varAbreviatura As String, ByVal varAtiva As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As M_Sala = New M_Sala()
        item.Abreviatura = varAbreviatura
        item.Ativa = varAtiva
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The name passed to Save comes from the web request's user when an HttpContext exists,
        ' and from the thread's principal otherwise.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPK_Sala As Integer, ByVal varAbreviatura As String, ByVal varAtiva As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a fresh record instead of loading the row, so every column is set from the
        ' arguments.
        Dim item As M_Sala = New M_Sala()
        ' The row to update is chosen by varPK_Sala.
        item.PK_Sala = varPK_Sala
        item.Abreviatura = varAbreviatura
        item.Ativa = varAtiva
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The constructor flagged the record as new through MarkNew. Clearing IsNew stops Save
        ' from treating it as an insert.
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
    ''' Each typed accessor indexes Schema.Columns by the order of the Add calls in GetTableSchema.
    ''' For example, index 2 is Ativa because it was the third column added. Reordering those Add
    ''' calls would change which column each accessor returns.
    ''' </summary>
    Public Shared ReadOnly Property PK_SalaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AbreviaturaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AtivaColumn() As TableSchema.TableColumn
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
    Public Structure Columns

        Dim x As Integer

        ''' <summary>
        ''' These strings key GetColumnValue and SetColumnValue, and they match both the schema
        ''' ColumnName values and the property names that Filter looks up by reflection.
        ''' </summary>
        Public Shared PK_Sala As String = "PK_Sala"
        Public Shared Abreviatura As String = "Abreviatura"
        Public Shared Ativa As String = "Ativa"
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
