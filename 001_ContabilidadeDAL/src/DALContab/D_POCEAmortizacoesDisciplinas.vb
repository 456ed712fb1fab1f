' Maps one database table to a SubSonic active record. A shared schema built here describes ten
' columns, and every typed property reads or writes its column through the base class, using the
' name kept in the Columns structure. Each constructor first makes sure the schema exists, then
' either marks the object new or loads a row, so all instances work against the same registered
' table definition. Nullable numeric and date columns are exposed twice: as a plain value that
' substitutes a default for NULL, and as a HasValue flag that reads or sets NULL. Shared Insert
' and Update helpers fill a fresh instance from their arguments and save it under the current
' user's name.
Imports System.Data.Common
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel


Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEAmortizacoesDisciplinas table.
''' </summary>
<Serializable()> _
Public Class D_POCEAmortizacoesDisciplinas
    Inherits ActiveRecord(Of D_POCEAmortizacoesDisciplinas)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Constructs a new instance.
    ''' </summary>
    Public Sub New()
        ' Schema setup comes first so that the defaults applied next have a column list to work
        ' from. MarkNew then flags the record so that Save treats it as an insert.
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults. With True it applies
    ''' ForceDefaults instead; with False no defaults are applied at all before the record is marked
    ''' new.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wraps the base SetDefaults so that the three constructors that want defaults share one call.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub


    ''' <summary>
    ''' Applies defaults first, then LoadByKey overwrites them with the row whose primary key
    ''' matches keyID. Unlike the two constructors above, there is no MarkNew call here.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same order of steps as the key constructor, but the row is looked up by an arbitrary column
    ''' name and value through LoadByParam.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub


    ''' <summary>
    ''' The constructors and the Schema property call this. The real work, guarded so it runs only
    ''' once, is in GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    Public Shared ReadOnly Property Schema As TableSchema.Table
        Get
            ' The schema is built lazily: the first access while BaseSchema is still Nothing
            ' creates and registers it. This lets shared members such as CreateQuery and the typed
            ' column properties work before any instance exists.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' The IsSchemaInitialized guard stops later calls from rebuilding the column list and
        ' registering it with the provider again.
        If Not IsSchemaInitialized Then
            ' The table is bound to the provider named SubSonicProviderContabilidade, in the dbo
            ' schema. The same provider name is used for registration below, and the two must
            ' agree for queries to find this table.
            Dim schema As New TableSchema.Table("D_POCEAmortizacoesDisciplinas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order that the typed column properties rely on:
            ' PK_AmortizacoesDisciplinas is index 0 and ModifiedBy is index 9. Inserting, removing
            ' or reordering an Add shifts every later index.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPK_AmortizacoesDisciplinas As New TableSchema.TableColumn(schema)
            colvarPK_AmortizacoesDisciplinas.ColumnName = "PK_AmortizacoesDisciplinas"
            colvarPK_AmortizacoesDisciplinas.DataType = DbType.Int32
            colvarPK_AmortizacoesDisciplinas.MaxLength = 0
            ' The key is generated by the database and may not be NULL, which is why Insert takes
            ' no value for it.
            colvarPK_AmortizacoesDisciplinas.AutoIncrement = True
            colvarPK_AmortizacoesDisciplinas.IsNullable = False
            colvarPK_AmortizacoesDisciplinas.IsPrimaryKey = True
            colvarPK_AmortizacoesDisciplinas.IsForeignKey = False
            colvarPK_AmortizacoesDisciplinas.IsReadOnly = False
            schema.Columns.Add(colvarPK_AmortizacoesDisciplinas)

            Dim colvarFK_POCEAmortizacoes As New TableSchema.TableColumn(schema)
            colvarFK_POCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFK_POCEAmortizacoes.DataType = DbType.Int32
            colvarFK_POCEAmortizacoes.MaxLength = 0
            colvarFK_POCEAmortizacoes.AutoIncrement = False
            colvarFK_POCEAmortizacoes.IsNullable = True
            colvarFK_POCEAmortizacoes.IsPrimaryKey = False
            ' Despite their names, the FK_ columns are declared here as plain nullable integers,
            ' so this schema records no relation to another table.
            colvarFK_POCEAmortizacoes.IsForeignKey = False
            colvarFK_POCEAmortizacoes.IsReadOnly = False
            schema.Columns.Add(colvarFK_POCEAmortizacoes)

            Dim colvarFK_POCEAmortizacoesValores As New TableSchema.TableColumn(schema)
            colvarFK_POCEAmortizacoesValores.ColumnName = "FK_POCEAmortizacoesValores"
            colvarFK_POCEAmortizacoesValores.DataType = DbType.Int32
            colvarFK_POCEAmortizacoesValores.MaxLength = 0
            colvarFK_POCEAmortizacoesValores.AutoIncrement = False
            colvarFK_POCEAmortizacoesValores.IsNullable = True
            colvarFK_POCEAmortizacoesValores.IsPrimaryKey = False
            colvarFK_POCEAmortizacoesValores.IsForeignKey = False
            colvarFK_POCEAmortizacoesValores.IsReadOnly = False
            schema.Columns.Add(colvarFK_POCEAmortizacoesValores)

            Dim colvarIdDisciplina As New TableSchema.TableColumn(schema)
            colvarIdDisciplina.ColumnName = "IdDisciplina"
            colvarIdDisciplina.DataType = DbType.Int32
            colvarIdDisciplina.MaxLength = 0
            colvarIdDisciplina.AutoIncrement = False
            colvarIdDisciplina.IsNullable = True
            colvarIdDisciplina.IsPrimaryKey = False
            colvarIdDisciplina.IsForeignKey = False
            colvarIdDisciplina.IsReadOnly = False
            schema.Columns.Add(colvarIdDisciplina)

            Dim colvarDisciplina As New TableSchema.TableColumn(schema)
            colvarDisciplina.ColumnName = "Disciplina"
            ' Disciplina is a non-Unicode string limited to 255 characters; CreatedBy and
            ' ModifiedBy below are limited to 100.
            colvarDisciplina.DataType = DbType.AnsiString
            colvarDisciplina.MaxLength = 255
            colvarDisciplina.AutoIncrement = False
            colvarDisciplina.IsNullable = True
            colvarDisciplina.IsPrimaryKey = False
            colvarDisciplina.IsForeignKey = False
            colvarDisciplina.IsReadOnly = False
            schema.Columns.Add(colvarDisciplina)

            Dim colvarIdEscola As New TableSchema.TableColumn(schema)
            colvarIdEscola.ColumnName = "IdEscola"
            colvarIdEscola.DataType = DbType.Int32
            colvarIdEscola.MaxLength = 0
            colvarIdEscola.AutoIncrement = False
            colvarIdEscola.IsNullable = True
            colvarIdEscola.IsPrimaryKey = False
            colvarIdEscola.IsForeignKey = False
            colvarIdEscola.IsReadOnly = False
            schema.Columns.Add(colvarIdEscola)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy are all nullable. The two dates are
            ' reported as 1 Jan 1900 when NULL (see their properties below).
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

            ' BaseSchema is assigned before provider registration, so from this point the Schema
            ' property's Nothing check no longer triggers a rebuild.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAmortizacoesDisciplinas", schema)
        End If
    End Sub

    Public Shared Function CreateQuery() As Query
        ' Each call returns a new Query over this table, going through the Schema property so that
        ' the schema is built first if needed.
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_AmortizacoesDisciplinas")> _
    Public Property PK_AmortizacoesDisciplinas As Integer
        Get
            ' The key is read as a plain Integer because its column is not nullable, so it has no
            ' HasValue companion.
            Return GetColumnValue(Of Integer)(Columns.PK_AmortizacoesDisciplinas)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_AmortizacoesDisciplinas, value)
        End Set
    End Property

    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property FK_POCEAmortizacoes As Integer

        Get
            ' NULL comes back as 0, so 0 alone cannot tell a missing reference from a stored zero;
            ' FK_POCEAmortizacoesHasValue tells them apart. The setter always stores a value, so
            ' it can never write NULL.
            Return GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes).GetValueOrDefault()
        End Get

        Set(value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set

    End Property

    <XmlIgnore()>
    Public Property [FK_POCEAmortizacoesHasValue] As Boolean

        Get
            ' True only when the column holds a value; a stored 0 counts as present.
            Return Not GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes) Is Nothing
        End Get

        Set(value As Boolean)
            ' Setting False writes NULL. Setting True fills a NULL column with 0 and leaves an
            ' existing value untouched, for example 42 stays 42.
            Dim tempval As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes)
            If Not value Then
                tempval = Nothing
                SetColumnValue(Columns.FK_POCEAmortizacoes, tempval)
            ElseIf value And (tempval Is Nothing) Then
                tempval = 0
                SetColumnValue(Columns.FK_POCEAmortizacoes, tempval)
            End If
        End Set

    End Property

    <XmlAttribute("FK_POCEAmortizacoesValores")> _
    Public Property FK_POCEAmortizacoesValores As Integer

        Get
            ' Uses the same NULL-to-0 mapping as FK_POCEAmortizacoes;
            ' FK_POCEAmortizacoesValoresHasValue is the way to see or set NULL.
            Return GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoesValores).GetValueOrDefault()
        End Get

        Set(value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoesValores, value)
        End Set

    End Property

    <XmlIgnore()>
    Public Property [FK_POCEAmortizacoesValoresHasValue] As Boolean

        Get
            Return Not GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoesValores) Is Nothing
        End Get

        Set(value As Boolean)
            Dim tempval As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoesValores)
            If Not value Then
                tempval = Nothing
                SetColumnValue(Columns.FK_POCEAmortizacoesValores, tempval)
            ElseIf value And (tempval Is Nothing) Then
                tempval = 0
                SetColumnValue(Columns.FK_POCEAmortizacoesValores, tempval)
            End If
        End Set

    End Property

    <XmlAttribute("IdDisciplina")> _
    Public Property IdDisciplina As Integer

        Get
            ' Follows the same pattern as the FK_ columns: NULL reads as 0, and
            ' IdDisciplinaHasValue distinguishes the two.
            Return GetColumnValue(Of Integer?)(Columns.IdDisciplina).GetValueOrDefault()
        End Get

        Set(value As Integer)
            SetColumnValue(Columns.IdDisciplina, value)
        End Set

    End Property

    <XmlIgnore()>
    Public Property [IdDisciplinaHasValue] As Boolean

        Get
            Return Not GetColumnValue(Of Integer?)(Columns.IdDisciplina) Is Nothing
        End Get

        Set(value As Boolean)
            Dim tempval As Integer? = GetColumnValue(Of Integer?)(Columns.IdDisciplina)
            If Not value Then
                tempval = Nothing
                SetColumnValue(Columns.IdDisciplina, tempval)
            ElseIf value And (tempval Is Nothing) Then
                tempval = 0
                SetColumnValue(Columns.IdDisciplina, tempval)
            End If
        End Set

    End Property

    <XmlAttribute("Disciplina")> _
    Public Property Disciplina As String

        Get
            ' Unlike the numeric and date columns, the string columns need no HasValue companion,
            ' because a String can carry Nothing itself.
            Return GetColumnValue(Of String)(Columns.Disciplina)
        End Get

        Set(value As String)
            SetColumnValue(Columns.Disciplina, value)
        End Set

    End Property

    <XmlAttribute("IdEscola")> _
    Public Property IdEscola As Integer

        Get
            ' A NULL IdEscola reads as 0. Setting IdEscolaHasValue to False is the only way shown
            ' here to store NULL.
            Return GetColumnValue(Of Integer?)(Columns.IdEscola).GetValueOrDefault()
        End Get

        Set(value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set

    End Property

    <XmlIgnore()>
    Public Property [IdEscolaHasValue] As Boolean

        Get
            Return Not GetColumnValue(Of Integer?)(Columns.IdEscola) Is Nothing
        End Get

        Set(value As Boolean)
            Dim tempval As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
            If Not value Then
                tempval = Nothing
                SetColumnValue(Columns.IdEscola, tempval)
            ElseIf value And (tempval Is Nothing) Then
                tempval = 0
                SetColumnValue(Columns.IdEscola, tempval)
            End If
        End Set

    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime

        Get
            ' A NULL date reads as 1 Jan 1900 rather than DateTime.MinValue. A stored 1 Jan 1900
            ' reads the same, so CreatedOnHasValue is the reliable NULL test.
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get

        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set

    End Property

    <XmlIgnore()>
    Public Property [CreatedOnHasValue] As Boolean

        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
        End Get

        Set(value As Boolean)
            Dim tempval As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                tempval = Nothing
                SetColumnValue(Columns.CreatedOn, tempval)
            ElseIf value And (tempval Is Nothing) Then
                ' Turning HasValue on for a NULL date stores 1 Jan 1900, the same value the getter
                ' reports for NULL. Reading CreatedOn therefore gives the same result before and
                ' after.
                tempval = New DateTime(1900, 1, 1)
                SetColumnValue(Columns.CreatedOn, tempval)
            End If
        End Set

    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String

        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get

        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set

    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime

        Get
            ' Applies the same 1 Jan 1900 substitution as CreatedOn; ModifiedOnHasValue
            ' distinguishes NULL.
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get

        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set

    End Property

    <XmlIgnore()>
    Public Property [ModifiedOnHasValue] As Boolean

        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
        End Get

        Set(value As Boolean)
            Dim tempval As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                tempval = Nothing
                SetColumnValue(Columns.ModifiedOn, tempval)
            ElseIf value And (tempval Is Nothing) Then
                tempval = New DateTime(1900, 1, 1)
                SetColumnValue(Columns.ModifiedOn, tempval)
            End If
        End Set

    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String

        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get

        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set

    End Property

#End Region

#Region "Inserts"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_POCEAmortizacoes As Integer, varFK_POCEAmortizacoesValores As Integer, varIdDisciplina As Integer, varDisciplina As String, varIdEscola As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
        ' The parameterless constructor applies defaults and marks the record new, so the Save
        ' below inserts a row and leaves the key to the database.
        Dim item As New D_POCEAmortizacoesDisciplinas()

        ' Each Integer argument is written as a value, so 0 is stored as 0 and these columns
        ' cannot be set to NULL through this method. Likewise, the dates always receive a value.
        item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes

        item.FK_POCEAmortizacoesValores = varFK_POCEAmortizacoesValores

        item.IdDisciplina = varIdDisciplina

        item.Disciplina = varDisciplina

        item.IdEscola = varIdEscola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Under ASP.NET, Save is given the name of the web request's user; otherwise it gets the
        ' current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Updates"
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_AmortizacoesDisciplinas As Integer, varFK_POCEAmortizacoes As Integer, varFK_POCEAmortizacoesValores As Integer, varIdDisciplina As Integer, varDisciplina As String, varIdEscola As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
        ' The row to change is identified only by varPK_AmortizacoesDisciplinas. It is not read
        ' from the database first, so every column takes its value from the arguments, and no
        ' numeric or date column can be set to NULL.
        Dim item As New D_POCEAmortizacoesDisciplinas()

        item.PK_AmortizacoesDisciplinas = varPK_AmortizacoesDisciplinas

        item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes

        item.FK_POCEAmortizacoesValores = varFK_POCEAmortizacoesValores

        item.IdDisciplina = varIdDisciplina

        item.Disciplina = varDisciplina

        item.IdEscola = varIdEscola

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' The default constructor marked the record new; clearing IsNew makes Save write an update
        ' against the given key instead of inserting a row.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_AmortizacoesDisciplinasColumn As TableSchema.TableColumn
        Get
            ' Columns are looked up by position, so index 0 must remain the first column added in
            ' GetTableSchema; the same holds for each index below.
            Return Schema.Columns(0)
        End Get
    End Property


    Public Shared ReadOnly Property FK_POCEAmortizacoesColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property


    Public Shared ReadOnly Property FK_POCEAmortizacoesValoresColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property


    Public Shared ReadOnly Property IdDisciplinaColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property


    Public Shared ReadOnly Property DisciplinaColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property


    Public Shared ReadOnly Property IdEscolaColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property


    Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property


    Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property


    Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property


    Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
        Get
            ' Index 9 is the last of the ten columns. A column appended after it would leave these
            ' indexes intact, but one added earlier in GetTableSchema would shift them.
            Return Schema.Columns(9)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings. The property accessors use them as keys into the
    ''' record's values, so each must match a ColumnName in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns

        Public x As Integer
        Public Shared PK_AmortizacoesDisciplinas As String = "PK_AmortizacoesDisciplinas"
        Public Shared FK_POCEAmortizacoes As String = "FK_POCEAmortizacoes"
        Public Shared FK_POCEAmortizacoesValores As String = "FK_POCEAmortizacoesValores"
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
