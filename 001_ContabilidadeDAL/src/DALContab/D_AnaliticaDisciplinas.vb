Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
''' Collection class that wraps the D_AnaliticaDisciplinas active record object.
'''</summary>
<Serializable()> _
Public Class D_AnaliticaDisciplinasCollection
    Inherits ActiveList(Of D_AnaliticaDisciplinas, D_AnaliticaDisciplinasCollection)
    ''' <summary>
    ''' Removes, in place, every item whose properties fail the Equals clauses in wheres, and
    ''' returns this same collection rather than a copy. For each clause, the item's property of the
    ''' same name is read by reflection and compared with the clause value. An item is dropped as
    ''' soon as one Equals clause differs. Clauses with any other comparison never cause a removal.
    ''' </summary>
    Public Function Filter() As D_AnaliticaDisciplinasCollection
        ' Walks from the last index down to 0 so that removing the current item shifts only items
        ' already visited. A forward loop would skip the item that slides into the freed slot.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_AnaliticaDisciplinas = Me(i)
            For Each whereClause As Where In wheres
                Dim isMatch As Boolean = False
                ' The clause's column name is used as a property name, so it must match one of
                ' this class's property names exactly, such as the ones listed in Columns.
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    ' Only Comparison.Equals sets the flag, so a clause such as greater-than
                    ' leaves the item in place whatever its value.
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            ' The flag is set when the values differ. For example, a clause
                            ' IdEscola = 5 against an item whose IdEscola reads 7 gives
                            ' Object.Equals(7, 5) = False, so the item is removed. An item reading
                            ' 5 stays.
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
                                isMatch = True
                            End If
                    End Select
                End If
                ' Once the item is removed, the remaining clauses are not checked for it. This
                ' exit avoids a second Remove of the same object.
                If isMatch Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
''' <summary>
''' This is an ActiveRecord class which wraps the D_AnaliticaDisciplinas table.
''' </summary>
<Serializable()> _
Public Class D_AnaliticaDisciplinas
    Inherits ActiveRecord(Of D_AnaliticaDisciplinas)
#Region " Constructors "
    ''' <summary>
    ''' Builds a blank record ready for insert. The schema is ensured first, then SetDefaults runs,
    ''' then MarkNew flags the record so that Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Asks for database defaults only when True. With False, neither ForceDefaults nor SetDefaults
    ''' is called, so columns start unset. The record is marked new in both cases.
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
    ''' Loads an existing row whose primary key is keyID. The record is not marked new, so a later
    ''' Save updates that row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching one column value, where columnName should be one of the names in
    ''' Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Runs before any other work in every constructor, so the shared schema exists before defaults
    ''' or loading need it.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared helpers such as CreateQuery and the
    ''' column accessors work before any instance has been created.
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
    ''' Describes the D_AnaliticaDisciplinas table in the dbo schema for the provider named
    ''' SubSonicProviderContabilidade. The IsSchemaInitialized guard means the column list is built
    ''' once and then reused by every instance.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_AnaliticaDisciplinas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKAnaliticaDisciplinas As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Nine columns are added in a fixed order. The order matters because the shared column
            ' accessors below fetch them by position 0 to 8. Inserting or reordering a column here
            ' must be matched there.
            colvarPKAnaliticaDisciplinas.ColumnName = "PK_AnaliticaDisciplinas"
            colvarPKAnaliticaDisciplinas.DataType = DbType.Int32
            colvarPKAnaliticaDisciplinas.MaxLength = 0
            ' The key is auto-increment and not nullable. It is the only key column, and Insert
            ' never sets it.
            colvarPKAnaliticaDisciplinas.AutoIncrement = True
            colvarPKAnaliticaDisciplinas.IsNullable = False
            colvarPKAnaliticaDisciplinas.IsPrimaryKey = True
            colvarPKAnaliticaDisciplinas.IsForeignKey = False
            colvarPKAnaliticaDisciplinas.IsReadOnly = False
            schema.Columns.Add(colvarPKAnaliticaDisciplinas)

            Dim colvarFKAnalitica As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Every column after the key is nullable. This is why the integer and date properties
            ' below pair with a HasValue property.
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
            ' The maximum length of 255 and the one of 100 on CreatedBy and ModifiedBy are the
            ' string lengths the schema records for these columns.
            colvarDisciplina.DataType = DbType.AnsiString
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

            ' Stores the finished schema as the shared base schema and registers it with the
            ' provider under the table name, so queries built elsewhere can resolve the table by
            ' name.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnaliticaDisciplinas", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a query bound to this table's schema, built on first use through Schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Props "
    ''' <summary>
    ''' Each value property serialises as an XML attribute, while the HasValue companions are marked
    ''' XmlIgnore. As a result, a null column serialises as its fallback value (0 or 1900-01-01),
    ''' not as missing.
    ''' </summary>
    <XmlAttribute("PK_AnaliticaDisciplinas")> _
    Public Property PK_AnaliticaDisciplinas() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_AnaliticaDisciplinas)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AnaliticaDisciplinas, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the nullable column as a plain Integer, so a database null comes back as 0, because
    ''' Nothing for Integer is 0. Use FK_AnaliticaHasValue to tell a stored 0 from null. The setter
    ''' always stores a non-null value.
    ''' </summary>
    <XmlAttribute("FK_Analitica")> _
    Public Property FK_Analitica() As Integer
        Get
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica)
            If temp IsNot Nothing Then
                Return temp
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Analitica, value)
        End Set
    End Property
    ''' <summary>
    ''' Reports whether the column holds any value. Setting it to False writes null. Setting it to
    ''' True writes 0 only when the column is currently null, and otherwise keeps the existing
    ''' value. For example, null then True gives 0, and 42 then True stays 42.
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
            If Not value Then
                SetColumnValue(Columns.FK_Analitica, Nothing)
            ElseIf value And Not temp.HasValue Then
                SetColumnValue(Columns.FK_Analitica, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like FK_Analitica: null reads as 0, and IdDisciplinaHasValue distinguishes the two.
    ''' </summary>
    <XmlAttribute("IdDisciplina")> _
    Public Property IdDisciplina() As Integer
        Get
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
            If Not value Then
                SetColumnValue(Columns.IdDisciplina, Nothing)
            ElseIf value And Not temp.HasValue Then
                SetColumnValue(Columns.IdDisciplina, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Strings are stored as given, so a Nothing value leaves the nullable column null, with no
    ''' fallback.
    ''' </summary>
    <XmlAttribute("Disciplina")> _
    Public Property Disciplina() As String
        Get
            Return GetColumnValue(Of String)(Columns.Disciplina)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Disciplina, value)
        End Set
    End Property

    ''' <summary>
    ''' Works like FK_Analitica: null reads as 0, and IdEscolaHasValue clears the column or seeds it
    ''' with 0.
    ''' </summary>
    <XmlAttribute("IdEscola")> _
    Public Property IdEscola() As Integer
        Get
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
            If Not value Then
                SetColumnValue(Columns.IdEscola, Nothing)
            ElseIf value And Not temp.HasValue Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null date reads back as 1 January 1900 rather than failing. Code that needs to detect null
    ''' should check CreatedOnHasValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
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
            ' Setting True on a null column seeds it with 1 January 1900, the same value the
            ' getter reports for null. Setting False writes null.
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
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

    ''' <summary>
    ''' Works like CreatedOn: null reads as 1 January 1900, and ModifiedOnHasValue clears the column
    ''' or seeds it.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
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
    ''' Inserts one row from plain values. Because the integer and date parameters are not nullable,
    ''' each of those columns is written with a concrete value (possibly 0) and never null. The key
    ''' is left for the database to generate.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Analitica As Integer, ByVal varIdDisciplina As Integer, ByVal varDisciplina As String, ByVal varIdEscola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_AnaliticaDisciplinas()

        item.FK_Analitica = varFK_Analitica

        item.IdDisciplina = varIdDisciplina

        item.Disciplina = varDisciplina

        item.IdEscola = varIdEscola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' The Save user name comes from the current web request's identity when one exists, and
        ' otherwise from the current thread's principal. This lets the same method serve web and
        ' non-web callers.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row with key varPK_AnaliticaDisciplinas, without loading it
    ''' first. Any value not passed is replaced, including CreatedOn and CreatedBy.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_AnaliticaDisciplinas As Integer, ByVal varFK_Analitica As Integer, ByVal varIdDisciplina As Integer, ByVal varDisciplina As String, ByVal varIdEscola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_AnaliticaDisciplinas()

        item.PK_AnaliticaDisciplinas = varPK_AnaliticaDisciplinas

        item.FK_Analitica = varFK_Analitica

        item.IdDisciplina = varIdDisciplina

        item.Disciplina = varDisciplina

        item.IdEscola = varIdEscola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clearing IsNew makes Save update the row with the given key instead of inserting a new
        ' one. The parameterless constructor marked the record new.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' Returns the schema column by position, which relies on the order set in GetTableSchema.
    ''' Index 0 is the key.
    ''' </summary>
    Public Shared ReadOnly Property PK_AnaliticaDisciplinasColumn() As TableSchema.TableColumn
        Get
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

    ''' <summary>
    ''' The last position, 8, is the ninth and final column added to the schema.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Holds the column names used by the property getters and setters when calling GetColumnValue
    ''' and SetColumnValue. Each string must equal a ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        ''' <summary>
        ''' These are shared fields and not constants, so assigning one at run time would redirect
        ''' every property that uses it.
        ''' </summary>
        Public Shared PK_AnaliticaDisciplinas As String = "PK_AnaliticaDisciplinas"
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
