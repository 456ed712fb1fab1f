' Maps the dbo D_POCEEscolaTipoEnsino table to an ActiveRecord class, and supplies a typed list
' class for D_POCEEscolaTipoEnsinoCustos records with an in-memory filter. The record class builds
' its column schema once, on first construction or first Schema access, and registers it with the
' "SubSonicProviderContabilidade" provider. Every property then reads and writes its column by the
' name held in the Columns structure. Nullable integer and date columns appear as plain values
' paired with HasValue flags. Shared Insert and Update methods build a record from plain arguments
' and save it under the current user's name, while typed column accessors look up schema columns
' by position.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEEscolaTipoEnsinoCustos class.
''' </summary>
<Serializable()> _
Public Class D_POCEEscolaTipoEnsinoCustosCollection
    Inherits ActiveList(Of D_POCEEscolaTipoEnsinoCustos, D_POCEEscolaTipoEnsinoCustosCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>D_POCEEscolaTipoEnsinoCustosCollection</returns>
    Function Filter() As D_POCEEscolaTipoEnsinoCustosCollection
        ' Walks the list from last to first so a removal shifts only positions already visited.
        ' For example, with three items, removing index 2 leaves indexes 0 and 1 in place for the
        ' next passes.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEEscolaTipoEnsinoCustos = Me(i)
            ' An item is dropped as soon as it fails any one where clause, so the clauses combine
            ' as AND. An empty wheres list removes nothing.
            For Each whereItem As Where In Me.wheres
                Dim remove As Boolean = False
                ' The clause's ColumnName is matched by reflection against a public property name
                ' of the item, so it must match the property's spelling and case exactly.
                Dim prop = item.GetType().GetProperty(whereItem.ColumnName)
                If prop.CanRead Then
                    Dim value = prop.GetValue(item, Nothing)
                    ' Only the Equals comparison is tested. A clause with any other comparison
                    ' leaves remove False, so it never excludes an item.
                    Select Case whereItem.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals compares the boxed type as well as the value. An
                            ' Integer property of 5 compared with a Long parameter of 5 counts as
                            ' unequal, so the item is removed.
                            If Not Object.Equals(value, whereItem.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Leaving the clause loop right after removal stops later clauses from trying
                    ' to remove the same item a second time.
                    Exit For
                End If
            Next
        Next
        ' The same instance is returned, filtered in place rather than copied, so removed items
        ' are gone from this list.
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEEscolaTipoEnsino table.
''' </summary>
<Serializable()> _
Public Class D_POCEEscolaTipoEnsino
    Inherits ActiveRecord(Of D_POCEEscolaTipoEnsino)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Creates a blank record: the schema is ensured first, then column defaults are applied, and
    ''' MarkNew makes a later Save insert a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it uses
    ''' ForceDefaults, and with False it applies no defaults at all.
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
    ''' Loads an existing row by its primary key. MarkNew is not called, so the record is not
    ''' flagged as new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row whose named column equals columnValue through LoadByParam, after the schema
    ''' and defaults are in place.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the column list exists before any default, load or
    ''' column access needs it.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on demand, so shared callers such as CreateQuery and the typed column
    ''' accessors work before any instance has been created.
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
        ' IsSchemaInitialized guards the build so the columns are created and registered with the
        ' provider only once.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEEscolaTipoEnsino", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            ' Columns are added in table order. The typed column accessors read them back by index
            ' 0 to 8, so inserting or reordering a column here shifts those indexes.
            Dim colvarPKPoceEscolaTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKPoceEscolaTipoEnsino.ColumnName = "PK_PoceEscolaTipoEnsino"
            colvarPKPoceEscolaTipoEnsino.DataType = DbType.Int32
            colvarPKPoceEscolaTipoEnsino.MaxLength = 0
            ' The key is an identity column, which is why Insert never assigns it.
            colvarPKPoceEscolaTipoEnsino.AutoIncrement = True
            colvarPKPoceEscolaTipoEnsino.IsNullable = False
            colvarPKPoceEscolaTipoEnsino.IsPrimaryKey = True
            colvarPKPoceEscolaTipoEnsino.IsForeignKey = False
            colvarPKPoceEscolaTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarPKPoceEscolaTipoEnsino)

            Dim colvarFKPOCEEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKPOCEEscola.ColumnName = "FK_POCEEscola"
            colvarFKPOCEEscola.DataType = DbType.Int32
            colvarFKPOCEEscola.MaxLength = 0
            colvarFKPOCEEscola.AutoIncrement = False
            ' The column is nullable, but its property exposes a plain Integer.
            ' FK_POCEEscolaHasValue is the way to see or set null.
            colvarFKPOCEEscola.IsNullable = True
            colvarFKPOCEEscola.IsPrimaryKey = False
            colvarFKPOCEEscola.IsForeignKey = False
            colvarFKPOCEEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKPOCEEscola)

            Dim colvarTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoEnsino.ColumnName = "TipoEnsino"
            colvarTipoEnsino.DataType = DbType.AnsiString
            ' The length limit is 50 here and for CodigoPOCTipoEnsino, and 100 for
            ' DescricaoTipoEnsino and the two user name columns.
            colvarTipoEnsino.MaxLength = 50
            colvarTipoEnsino.AutoIncrement = False
            colvarTipoEnsino.IsNullable = True
            colvarTipoEnsino.IsPrimaryKey = False
            colvarTipoEnsino.IsForeignKey = False
            colvarTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarTipoEnsino)

            Dim colvarDescricaoTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricaoTipoEnsino.ColumnName = "DescricaoTipoEnsino"
            colvarDescricaoTipoEnsino.DataType = DbType.AnsiString
            colvarDescricaoTipoEnsino.MaxLength = 100
            colvarDescricaoTipoEnsino.AutoIncrement = False
            colvarDescricaoTipoEnsino.IsNullable = True
            colvarDescricaoTipoEnsino.IsPrimaryKey = False
            colvarDescricaoTipoEnsino.IsForeignKey = False
            colvarDescricaoTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarDescricaoTipoEnsino)

            Dim colvarCodigoPOCTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPOCTipoEnsino.ColumnName = "CodigoPOCTipoEnsino"
            colvarCodigoPOCTipoEnsino.DataType = DbType.AnsiString
            colvarCodigoPOCTipoEnsino.MaxLength = 50
            colvarCodigoPOCTipoEnsino.AutoIncrement = False
            colvarCodigoPOCTipoEnsino.IsNullable = True
            colvarCodigoPOCTipoEnsino.IsPrimaryKey = False
            colvarCodigoPOCTipoEnsino.IsForeignKey = False
            colvarCodigoPOCTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarCodigoPOCTipoEnsino)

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
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Once BaseSchema is set, Schema returns it without rebuilding.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEEscolaTipoEnsino", schema)
        End If
    End Sub

    ''' <summary>
    ''' Reaches the table through Schema, so the definition is built here if no instance exists yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    <XmlAttribute("PK_PoceEscolaTipoEnsino")> _
    Public Property PK_PoceEscolaTipoEnsino() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_PoceEscolaTipoEnsino)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceEscolaTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("FK_POCEEscola")> _
    Public Property FK_POCEEscola() As Integer
        Get
            ' A null column reads as 0, so a stored 0 cannot be told apart from null through this
            ' property; check FK_POCEEscolaHasValue instead.
            Dim varFK_POCEEscola As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEEscola)
            If varFK_POCEEscola Is Nothing Then
                Return 0
            Else
                Return varFK_POCEEscola.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a non-null number. The only way back to null is to set
            ' FK_POCEEscolaHasValue to False.
            SetColumnValue(Columns.FK_POCEEscola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_POCEEscolaHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Integer?)(Columns.FK_POCEEscola) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varFK_POCEEscola As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEEscola)
            ' False clears the column to null. True fills only a null column, with 0, and leaves
            ' an existing value such as 7 unchanged.
            If value = False Then
                SetColumnValue(Columns.FK_POCEEscola, Nothing)
            ElseIf value = True And varFK_POCEEscola Is Nothing Then
                SetColumnValue(Columns.FK_POCEEscola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoEnsino")> _
    Public Property TipoEnsino() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoEnsino)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("DescricaoTipoEnsino")> _
    Public Property DescricaoTipoEnsino() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoTipoEnsino)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("CodigoPOCTipoEnsino")> _
    Public Property CodigoPOCTipoEnsino() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPOCTipoEnsino)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If varCreatedOn Is Nothing Then
                ' A null column reads as the fixed placeholder date built here. CreatedOnHasValue
                ' = True writes that same placeholder, so this getter cannot tell the two apart.
                Return New DateTime(1900, 1, 1)
            Else
                Return varCreatedOn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            ' False nulls the column. True stores the placeholder date only when the column is
            ' null, so an existing timestamp survives.
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And varCreatedOn Is Nothing Then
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
            Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If varModifiedOn Is Nothing Then
                ' Same placeholder rule as CreatedOn: null reads as the fixed date built here.
                Return New DateTime(1900, 1, 1)
            Else
                Return varModifiedOn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            ' Mirrors CreatedOnHasValue: False clears the column, and True fills only a null
            ' column with the placeholder date.
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And varModifiedOn Is Nothing Then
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

#Region "ObjectDataSource support"


    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_POCEEscola As Integer, ByVal varTipoEnsino As String, ByVal varDescricaoTipoEnsino As String, ByVal varCodigoPOCTipoEnsino As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The parameterless constructor applies defaults and marks the record new, so Save inserts
        ' a row and the database assigns the identity key.
        Dim item As New D_POCEEscolaTipoEnsino()

        ' FK_POCEEscola and the two dates always receive non-null values here, because their
        ' setters take plain Integer and DateTime.
        item.FK_POCEEscola = varFK_POCEEscola

        item.TipoEnsino = varTipoEnsino

        item.DescricaoTipoEnsino = varDescricaoTipoEnsino

        item.CodigoPOCTipoEnsino = varCodigoPOCTipoEnsino

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside an ASP.NET request the web user's name is passed to Save; outside one, the
        ' current thread principal's name is used.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceEscolaTipoEnsino As Integer, ByVal varFK_POCEEscola As Integer, ByVal varTipoEnsino As String, ByVal varDescricaoTipoEnsino As String, ByVal varCodigoPOCTipoEnsino As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Builds a fresh record from the arguments without loading the stored row, so every column
        ' value written comes from the caller, including CreatedOn and CreatedBy.
        Dim item As New D_POCEEscolaTipoEnsino()

        ' The key identifies which row Save updates. It is the only place this class assigns the
        ' identity column directly.
        item.PK_PoceEscolaTipoEnsino = varPK_PoceEscolaTipoEnsino

        item.FK_POCEEscola = varFK_POCEEscola

        item.TipoEnsino = varTipoEnsino

        item.DescricaoTipoEnsino = varDescricaoTipoEnsino

        item.CodigoPOCTipoEnsino = varCodigoPOCTipoEnsino

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' The constructor marked the record new. Clearing IsNew before Save makes it update the
        ' row with this key instead of inserting a new one.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub


#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_PoceEscolaTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            ' Index 0 holds only because PK_PoceEscolaTipoEnsino is the first column added in
            ' GetTableSchema.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_POCEEscolaColumn() As TableSchema.TableColumn
        Get
            ' Index 1 corresponds to FK_POCEEscola, the second column added.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPOCTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            ' Index 4 corresponds to CodigoPOCTipoEnsino, the fifth column added.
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
            ' Index 8 is the last of the nine columns added in GetTableSchema.
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names that every property getter and setter uses as keys. Each string must
    ''' equal a ColumnName set in GetTableSchema, or the lookup targets a column the schema does not
    ''' define.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_PoceEscolaTipoEnsino As String = "PK_PoceEscolaTipoEnsino"
        Public Shared FK_POCEEscola As String = "FK_POCEEscola"
        Public Shared TipoEnsino As String = "TipoEnsino"
        Public Shared DescricaoTipoEnsino As String = "DescricaoTipoEnsino"
        Public Shared CodigoPOCTipoEnsino As String = "CodigoPOCTipoEnsino"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region
End Class
End Namespace
