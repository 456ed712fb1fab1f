' Maps the dbo table D_AnaliticaDiscSInic, reached through the SubSonicProviderContabilidade
' provider, onto a SubSonic active record and a list type for its rows. Every constructor and the
' Schema property pass through SetSQLProps, which builds the nine-column schema once, stores it in
' BaseSchema and registers it with the provider. Typed properties read and write values by the
' names in the Columns structure. Nullable integer and date columns also get a HasValue property,
' which is the only way to see or store null. Shared Insert and Update fill every column of a
' record and save it under the current web or thread user name, and the collection's Filter prunes
' loaded rows in memory by equality conditions.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
''' Collection class that wraps the D_AnaliticaDiscSInic active record object.
'''</summary>
<Serializable()> _
Public Class D_AnaliticaDiscSInicCollection
    Inherits ActiveList(Of D_AnaliticaDiscSInic, D_AnaliticaDiscSInicCollection)
    ''' <summary>
    ''' Removes, in place, every row whose property value differs from any Equals condition in
    ''' wheres, and returns the same list rather than a copy. Conditions with any other comparison
    ''' are ignored. Example: with the single condition IdEscola = 3, rows holding 3 stay and rows
    ''' holding 5 are removed.
    ''' </summary>
    Public Function Filter() As D_AnaliticaDiscSInicCollection
        ' Walks from the last index down, so removing the current row does not shift the rows that
        ' are still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_AnaliticaDiscSInic = Me(i)
            For Each whereClause As Where In wheres
                Dim isMatch As Boolean = False
                ' The condition's column name is looked up as a public property of the record, so
                ' it must match a property name such as IdEscola. With no match, prop is Nothing
                ' and the CanRead check throws NullReferenceException.
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If prop.CanRead Then
                    ' The value is read through the typed property, so a null integer column
                    ' arrives as 0 and a null date as 1 January 1900, and those are the values
                    ' compared.
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            ' Object.Equals is used, so a parameter of another type, such as a
                            ' Long 3 compared with the Integer property, counts as different.
                            ' isMatch therefore marks a row that fails the condition and must be
                            ' removed.
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
                                isMatch = True
                            End If
                    End Select
                End If
                If isMatch Then
                    Me.Remove(item)
                    ' Once the row is removed, the remaining conditions are not checked, so it is
                    ' never removed twice.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
''' <summary>
''' This is an ActiveRecord class which wraps the D_AnaliticaDiscSInic table.
''' </summary>
<Serializable()> _
Partial Public Class D_AnaliticaDiscSInic
    Inherits ActiveRecord(Of D_AnaliticaDiscSInic)
#Region " Constructors "
    ''' <summary>
    ''' Creates an unsaved record. The schema is ensured first, SetDefaults then fills the initial
    ''' values, and MarkNew flags the record so that Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Creates an unsaved record without calling SetDefaults. ForceDefaults runs only when
    ''' useDatabaseDefaults is True.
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
    ''' Ensures the schema, applies defaults, then loads the row whose primary key is keyID. Unlike
    ''' the parameterless constructor, it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same sequence as the key constructor, but loads by the value of the named column, for
    ''' example Columns.IdEscola.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Each constructor calls this first, because the column accessors and loads below read the
    ''' shared schema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema lazily on first access, so CreateQuery and the shared column accessors
    ''' work before any record has been constructed.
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
        ' The build runs only while IsSchemaInitialized is False, so repeated calls from
        ' constructors reuse one shared schema.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_AnaliticaDiscSInic", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order, and the accessors such as
            ' PK_AnaliticaDiscSinicColumn fetch them by index 0 to 8. Reordering or inserting a
            ' column here changes what each accessor returns.
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKAnaliticaDiscSinic As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKAnaliticaDiscSinic.ColumnName = "PK_AnaliticaDiscSinic"
            colvarPKAnaliticaDiscSinic.DataType = DbType.Int32
            colvarPKAnaliticaDiscSinic.MaxLength = 0
            ' Identity key whose value the database assigns. It is the only column declared
            ' non-nullable.
            colvarPKAnaliticaDiscSinic.AutoIncrement = True
            colvarPKAnaliticaDiscSinic.IsNullable = False
            colvarPKAnaliticaDiscSinic.IsPrimaryKey = True
            colvarPKAnaliticaDiscSinic.IsForeignKey = False
            colvarPKAnaliticaDiscSinic.IsReadOnly = False
            schema.Columns.Add(colvarPKAnaliticaDiscSinic)

            Dim colvarFKAnalitica As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKAnalitica.ColumnName = "FK_Analitica"
            colvarFKAnalitica.DataType = DbType.Int32
            colvarFKAnalitica.MaxLength = 0
            colvarFKAnalitica.AutoIncrement = False
            colvarFKAnalitica.IsNullable = True
            colvarFKAnalitica.IsPrimaryKey = False
            colvarFKAnalitica.IsForeignKey = False
            colvarFKAnalitica.IsReadOnly = False
            schema.Columns.Add(colvarFKAnalitica)

            Dim colvarIdDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIdDisciplina.ColumnName = "IdDisciplina"
            colvarIdDisciplina.DataType = DbType.Int32
            colvarIdDisciplina.MaxLength = 0
            colvarIdDisciplina.AutoIncrement = False
            colvarIdDisciplina.IsNullable = True
            colvarIdDisciplina.IsPrimaryKey = False
            colvarIdDisciplina.IsForeignKey = False
            colvarIdDisciplina.IsReadOnly = False
            schema.Columns.Add(colvarIdDisciplina)

            Dim colvarDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDisciplina.ColumnName = "Disciplina"
            colvarDisciplina.DataType = DbType.AnsiString
            ' AnsiString with MaxLength 255 describes a non-Unicode text column of at most 255
            ' characters. CreatedBy and ModifiedBy below allow 100.
            colvarDisciplina.MaxLength = 255
            colvarDisciplina.AutoIncrement = False
            colvarDisciplina.IsNullable = True
            colvarDisciplina.IsPrimaryKey = False
            colvarDisciplina.IsForeignKey = False
            colvarDisciplina.IsReadOnly = False
            schema.Columns.Add(colvarDisciplina)

            Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIdEscola.ColumnName = "IdEscola"
            colvarIdEscola.DataType = DbType.Int32
            colvarIdEscola.MaxLength = 0
            colvarIdEscola.AutoIncrement = False
            colvarIdEscola.IsNullable = True
            colvarIdEscola.IsPrimaryKey = False
            colvarIdEscola.IsForeignKey = False
            colvarIdEscola.IsReadOnly = False
            schema.Columns.Add(colvarIdEscola)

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

            ' BaseSchema is set before registration so the Schema property returns it from now on.
            ' Registering under the table name lets provider queries by that name resolve this
            ' schema.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnaliticaDiscSInic", schema)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so the schema is built first if no record has
    ''' been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Props "
    <XmlAttribute("PK_AnaliticaDiscSinic")> _
    Public Property PK_AnaliticaDiscSinic() As Integer
        Get
            ' The key is not nullable, so it has no HasValue pair and is read directly as Integer.
            Return GetColumnValue(Of Integer)(Columns.PK_AnaliticaDiscSinic)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AnaliticaDiscSinic, value)
        End Set
    End Property

    <XmlAttribute("FK_Analitica")> _
    Public Property FK_Analitica() As Integer
        Get
            ' A null column yields an empty Nullable. Returning Nothing from an Integer property
            ' gives 0, so callers see 0 for null and must check FK_AnaliticaHasValue to tell the
            ' two apart.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica)
            If temp IsNot Nothing Then
                Return temp
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores an Integer, so assigning here never writes null. Set
            ' FK_AnaliticaHasValue to False to clear the column.
            SetColumnValue(Columns.FK_Analitica, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML serialization, so a null FK_Analitica is serialized as
    ''' the attribute value 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AnaliticaHasValue() As Boolean
        Get
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica)
            If temp IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica)
            ' Setting False writes null. Setting True writes 0 only when the column is currently
            ' null and leaves an existing value untouched. Example: if FK_Analitica is null,
            ' setting True makes it 0; if it holds 7, it stays 7.
            If Not value Then
                SetColumnValue(Columns.FK_Analitica, Nothing)
            ElseIf value And Not temp.HasValue Then
                SetColumnValue(Columns.FK_Analitica, 0)
            End If
        End Set
    End Property

    <XmlAttribute("IdDisciplina")> _
    Public Property IdDisciplina() As Integer
        Get
            ' Same null handling as FK_Analitica: a null reads as 0, and IdDisciplinaHasValue is
            ' the only way to detect or store null.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdDisciplina)
            If temp IsNot Nothing Then
                Return temp
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdDisciplina, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdDisciplinaHasValue() As Boolean
        Get
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdDisciplina)
            If temp IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdDisciplina)
            ' False clears the column to null, and True fills in 0 only if the column is null.
            If Not value Then
                SetColumnValue(Columns.IdDisciplina, Nothing)
            ElseIf value And Not temp.HasValue Then
                SetColumnValue(Columns.IdDisciplina, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Disciplina")> _
    Public Property Disciplina() As String
        Get
            Return GetColumnValue(Of String)(Columns.Disciplina)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Disciplina, value)
        End Set
    End Property

    <XmlAttribute("IdEscola")> _
    Public Property IdEscola() As Integer
        Get
            ' A null IdEscola reads as 0, the same value a real 0 gives, so rely on
            ' IdEscolaHasValue rather than the number.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If temp IsNot Nothing Then
                Return temp
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property IdEscolaHasValue() As Boolean
        Get
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If temp IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            ' False clears the column to null, and True fills in 0 only when no value is present.
            If Not value Then
                SetColumnValue(Columns.IdEscola, Nothing)
            ElseIf value And Not temp.HasValue Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as 1 January 1900 rather than DateTime.MinValue, so
            ' CreatedOnHasValue is needed to tell null apart from a stored 1900-01-01.
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If temp IsNot Nothing Then
                Return temp
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If temp IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' Setting True on a null column stores the same 1900-01-01 value that the getter
            ' reports for null, while setting False writes null.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not temp.HasValue Then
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
            ' Like CreatedOn, a null ModifiedOn reads as 1 January 1900.
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If temp IsNot Nothing Then
                Return temp
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If temp IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' False writes null. True stores 1900-01-01 only when the column is null.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not temp.HasValue Then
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



#Region " Shared Methods "

    ''' <summary>
    ''' Builds the record through the parameterless constructor, so it is marked new and Save
    ''' inserts it. PK_AnaliticaDiscSinic is left for the database to assign. Because the integer
    ''' and date setters always store a value, none of those columns can be inserted as null this
    ''' way.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Analitica As Integer, ByVal varIdDisciplina As Integer, ByVal varDisciplina As String, ByVal varIdEscola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_AnaliticaDiscSInic()

        item.FK_Analitica = varFK_Analitica

        item.IdDisciplina = varIdDisciplina

        item.Disciplina = varDisciplina

        item.IdEscola = varIdEscola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside an ASP.NET request, the save is attributed to the request user's name. Otherwise
        ' it uses the current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row with the given key without loading it first. A fresh
    ''' record receives all the values, and Save then writes them, so a 0 or 1900-01-01 passed in is
    ''' stored as that value and never as null.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_AnaliticaDiscSinic As Integer, ByVal varFK_Analitica As Integer, ByVal varIdDisciplina As Integer, ByVal varDisciplina As String, ByVal varIdEscola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_AnaliticaDiscSInic()

        item.PK_AnaliticaDiscSinic = varPK_AnaliticaDiscSinic

        item.FK_Analitica = varFK_Analitica

        item.IdDisciplina = varIdDisciplina

        item.Disciplina = varDisciplina

        item.IdEscola = varIdEscola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Without this, the record would still be marked new by its constructor, and Save would
        ' insert a new row instead of updating the row with this key.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Columns Struct "
    Public Shared ReadOnly Property PK_AnaliticaDiscSinicColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is the first column added in GetTableSchema. Each accessor below relies on
            ' that same order; for example, CreatedOnColumn uses 5, the sixth column added.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AnaliticaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property IdDisciplinaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DisciplinaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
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
    ''' These column names are used by every property getter and setter, and each must equal the
    ''' ColumnName set for it in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, which this field
        ''' supplies, since all the names below are Shared.
        ''' </summary>
        Public x As Integer
        Public Shared PK_AnaliticaDiscSinic As String = "PK_AnaliticaDiscSinic"
        Public Shared FK_Analitica As String = "FK_Analitica"
        Public Shared IdDisciplina As String = "IdDisciplina"
        Public Shared Disciplina As String = "Disciplina"
        Public Shared IdEscola As String = "IdEscola"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region


End Class

End Namespace
