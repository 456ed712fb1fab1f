' Maps the D_POCEAbateBens table to a SubSonic active record, with a list type that can prune its
' loaded rows in memory. The table schema is built once, on first use, and registered with the
' "SubSonicProviderContabilidade" provider; constructors, Schema and CreateQuery all go through
' that setup. Each property reads and writes column values by the names held in the Columns
' structure. Nullable columns appear as non-nullable values with fallbacks, and a companion
' HasValue property reports whether the column is really null. The shared Insert and Update
' methods fill a fresh record and save it under the current user's name.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Active Record implementation for the D_POCEAbateBens class.
''' </summary>
<Serializable()> _
Public Class D_POCEAbateBensCollection
    Inherits ActiveList(Of D_POCEAbateBens, D_POCEAbateBensCollection)
#Region "Public Methods"
    ''' <summary>
    ''' Removes, in place, every loaded item that fails any Equals condition in wheres, then returns
    ''' this same collection. Other comparison kinds never cause a removal. Each condition's
    ''' property is found by reflection from ColumnName, so ColumnName must match a public property
    ''' name on the record. For example, with a condition Ano = 2020, an item whose Ano is 2019 is
    ''' removed and one whose Ano is 2020 stays.
    ''' </summary>
    Public Function Filter() As D_POCEAbateBensCollection
        ' Walks backwards so that removing the item at index i never shifts an item that has not
        ' been visited yet.
        For i As Integer = Count - 1 To 0 Step -1
            Dim item As D_POCEAbateBens = Me(i)
            For Each coll As Where In wheres
                Dim remove As Boolean = False
                ' The lookup is by property name, so a condition naming a column with no matching
                ' property leaves val as Nothing.
                Dim val As System.Reflection.PropertyInfo = item.GetType().GetProperty(coll.ColumnName)
                If val.CanRead Then
                    ' Reads through the typed getters, so a null Ano, Mes or FK_Escola compares as
                    ' 0 and a null date compares as 1900-01-01.
                    Dim Value As Object = val.GetValue(item, Nothing)
                    Dim compare As Comparison = coll.Comparison
                    Select Case compare
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals on boxed values also compares their types, so an
                            ' Integer property never equals a Long parameter of 5, even when the
                            ' property's value is 5.
                            If Not Object.Equals(Value, coll.ParameterValue) Then
                                remove = True
                            End If
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once an item is removed, no further conditions are checked for it, which
                    ' also stops the same item being removed twice.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
#End Region
End Class


''' <summary>
''' The D_POCEAbateBens class. Mapped to base table: D_POCEAbateBens
''' </summary>
<Serializable()> _
Public Class D_POCEAbateBens
    Inherits ActiveRecord(Of D_POCEAbateBens)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Applies SetDefaults, then marks the record as new so that a later Save inserts a row.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults. When asked, it calls ForceDefaults instead; either way the record is
    ''' marked new.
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
    ''' Loads an existing row by its primary key; this path does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row whose given column equals columnValue.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Builds the shared schema if needed; every constructor calls this before touching column
    ''' values.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' BaseSchema is filled lazily, so reading Schema first triggers the one-time schema build.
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
    ''' Runs its body only while IsSchemaInitialized is false. The order in which columns are added
    ''' sets their indices, 0 through 9, which the typed column properties below rely on.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_POCEAbateBens", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            '-------------------------------Column Schema For "PK_POCEAbateBens"----------------------------------------'
            Dim colvarPKPOCEAbateBens As New TableSchema.TableColumn(schemaTable)
            colvarPKPOCEAbateBens.ColumnName = "PK_POCEAbateBens"
            colvarPKPOCEAbateBens.DataType = DbType.Int32
            colvarPKPOCEAbateBens.MaxLength = 0
            ' Auto-increment on the key means the database supplies its value when a row is
            ' inserted.
            colvarPKPOCEAbateBens.AutoIncrement = True
            colvarPKPOCEAbateBens.IsNullable = False
            colvarPKPOCEAbateBens.IsPrimaryKey = True
            colvarPKPOCEAbateBens.IsForeignKey = False
            colvarPKPOCEAbateBens.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKPOCEAbateBens)

            '-------------------------------Column Schema For "Ano"----------------------------------------'
            Dim colvarAno As New TableSchema.TableColumn(schemaTable)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            ' Every column except the key is nullable, which is why the properties below map null
            ' to fallback values.
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schemaTable.Columns.Add(colvarAno)

            '-------------------------------Column Schema For "Mes"----------------------------------------'
            Dim colvarMes As New TableSchema.TableColumn(schemaTable)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarMes)

            '-------------------------------Column Schema For "FK_Escola"----------------------------------------'
            Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEscola)

            '-------------------------------Column Schema For "CreatedOn"----------------------------------------'
            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            '-------------------------------Column Schema For "CreatedBy"----------------------------------------'
            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' The three audit name columns are ANSI strings of at most 250 characters.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            '-------------------------------Column Schema For "ModifiedOn"----------------------------------------'
            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            '-------------------------------Column Schema For "ModifiedBy"----------------------------------------'
            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            '-------------------------------Column Schema For "DeletedOn"----------------------------------------'
            Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            '-------------------------------Column Schema For "DeletedBy"----------------------------------------'
            Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            ' Stores the schema before registering it, so Schema returns the finished table from
            ' now on.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAbateBens", schemaTable)
        End If
    End Sub
    ''' <summary>
    ''' Goes through Schema, so calling this alone is enough to build the schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
#Region "Props"

    <XmlAttribute("PK_POCEAbateBens")> _
    Public Property [PK_POCEAbateBens]() As Integer
        Get
            ' The key column is not nullable, so it is read directly as an Integer with no
            ' fallback.
            Return GetColumnValue(Of Integer)(Columns.PK_POCEAbateBens)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_POCEAbateBens, value)
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property [Ano]() As Integer
        Get
            ' A null Ano reads as 0, so a stored 0 and a null look the same here; AnoHasValue
            ' tells them apart.
            Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If Not value.HasValue Then
                Return 0
            Else
                Return value.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [AnoHasValue]() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Ano) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes null. Setting True writes 0 only when the column is currently
            ' null, and leaves an existing value untouched.
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If Not value Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Mes")> _
    Public Property [Mes]() As Integer
        Get
            ' Same null-to-0 mapping as Ano; use MesHasValue to detect null.
            Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not value.HasValue Then
                Return 0
            Else
                Return value.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [MesHasValue]() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Mes) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' False clears Mes to null; True fills a null Mes with 0 and keeps any existing value.
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not value Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property [FK_Escola]() As Integer
        Get
            ' A null FK_Escola reads as 0, so 0 cannot be told apart from "no school" without
            ' FK_EscolaHasValue.
            Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value.HasValue Then
                Return 0
            Else
                Return value.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [FK_EscolaHasValue]() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' False clears FK_Escola to null; True fills a null FK_Escola with 0 and keeps any
            ' existing value.
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property [CreatedOn]() As Date
        Get
            ' A null CreatedOn reads as 1900-01-01 rather than DateTime.MinValue.
            Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return value.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                ' After setting True on a null column, CreatedOn still reads 1900-01-01, but the
                ' column now really holds that date and CreatedOnHasValue is True.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property [CreatedBy]() As String
        Get
            ' The string is returned as stored, so it may be Nothing.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property [ModifiedOn]() As Date
        Get
            ' A null ModifiedOn reads as 1900-01-01.
            Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return value.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' False clears ModifiedOn; True fills a null ModifiedOn with 1900-01-01.
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property [ModifiedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property [DeletedOn]() As Date
        Get
            ' A null DeletedOn reads as 1900-01-01.
            Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If value Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return value.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [DeletedOnHasValue]() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' False clears DeletedOn; True fills a null DeletedOn with 1900-01-01.
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property [DeletedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region
#Region "Write with Record"
    '''<summary>
    ''' Inserts a new record with the given values.
    '''</summary>
    Public Shared Sub Insert(ByVal varAno As Integer, _
                             ByVal varMes As Integer, _
                             ByVal varFK_Escola As Integer, _
                             ByVal varCreatedOn As DateTime, _
                             ByVal varCreatedBy As String, _
                             ByVal varModifiedOn As DateTime, _
                             ByVal varModifiedBy As String, _
                             ByVal varDeletedOn As DateTime, _
                             ByVal varDeletedBy As String)
        ' Each value goes through a non-nullable setter, so this method never writes null to Ano,
        ' Mes, FK_Escola or the date columns. For example, passing 0 for varFK_Escola stores 0,
        ' not null.
        Dim item As New D_POCEAbateBens()

        item.Ano = varAno

        item.Mes = varMes

        item.FK_Escola = varFK_Escola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request's user when an HttpContext
        ' exists, and otherwise from the current thread's principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    ''' Updates an existing record with the given values.
    '''</summary>
    Public Shared Sub Update(ByVal varPK_POCEAbateBens As Integer, _
                             ByVal varAno As Integer, _
                             ByVal varMes As Integer, _
                             ByVal varFK_Escola As Integer, _
                             ByVal varCreatedOn As DateTime, _
                             ByVal varCreatedBy As String, _
                             ByVal varModifiedOn As DateTime, _
                             ByVal varModifiedBy As String, _
                             ByVal varDeletedOn As DateTime, _
                             ByVal varDeletedBy As String)
        ' Builds a fresh record without loading the row first. Every column is overwritten with
        ' the arguments, so a caller must pass the current values of any fields it does not mean
        ' to change.
        Dim item As New D_POCEAbateBens()

        ' The key chooses which row the update targets.
        item.PK_POCEAbateBens = varPK_POCEAbateBens

        item.Ano = varAno

        item.Mes = varMes

        item.FK_Escola = varFK_Escola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Clearing IsNew makes Save update the row with this key instead of inserting a new one.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Typed Columns"

    Public Shared ReadOnly Property [PK_POCEAbateBensColumn]() As TableSchema.TableColumn
        Get
            ' Indices follow the order of the Columns.Add calls in GetTableSchema; reordering
            ' those calls changes which column each of these properties returns.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property [AnoColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property [MesColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property [FK_EscolaColumn]() As TableSchema.TableColumn
        Get
            ' Index 3 is FK_Escola because it was the fourth column added.
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property [CreatedOnColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property [CreatedByColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property [ModifiedOnColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property [ModifiedByColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property [DeletedOnColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property [DeletedByColumn]() As TableSchema.TableColumn
        Get
            ' Index 9 is the last column added, DeletedBy.
            Return Schema.Columns(9)
        End Get
    End Property

#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names that the properties and Filter use as keys; each string must equal
    ''' the matching ColumnName in the schema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member; this field meets
        ''' that rule and nothing reads it.
        ''' </summary>
        Dim x As Integer
        Public Shared [PK_POCEAbateBens] As String = "PK_POCEAbateBens"
        Public Shared [Ano] As String = "Ano"
        Public Shared [Mes] As String = "Mes"
        Public Shared [FK_Escola] As String = "FK_Escola"
        Public Shared [CreatedOn] As String = "CreatedOn"
        Public Shared [CreatedBy] As String = "CreatedBy"
        Public Shared [ModifiedOn] As String = "ModifiedOn"
        Public Shared [ModifiedBy] As String = "ModifiedBy"
        Public Shared [DeletedOn] As String = "DeletedOn"
        Public Shared [DeletedBy] As String = "DeletedBy"
    End Structure
#End Region
End Class
End Namespace
