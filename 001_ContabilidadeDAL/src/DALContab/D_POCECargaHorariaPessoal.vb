' Maps one table, reached through the "SubSonicProviderContabilidade" provider, to an ActiveRecord
' object with an auto-incremented integer key, year and month integers, creation and modification
' stamps, and a DataLanc date. Every constructor first calls SetSQLProps, which builds the column
' schema and registers it with the provider unless IsSchemaInitialized already reports it, so
' Schema, CreateQuery and the column accessors can rely on it. Instances then either take defaults
' and are marked new, or load an existing row by key or by one column value. Typed properties read
' and write through GetColumnValue and SetColumnValue, keyed by the names in Columns, and each
' nullable value type has a HasValue companion because its typed getter turns null into a fallback
' value. The shared Insert and Update fill a fresh instance and save it under the web request's
' user name, or under the thread principal's name outside a web request.
Imports SubSonic
Imports SubSonic.Extensions
Imports System
Imports System.Xml.Serialization
Namespace DALContab


''' <summary>
''' This is an ActiveRecord class which wraps the D_POCECargaHorariaPessoal table.
''' </summary>
<Serializable> _
Public Partial Class D_POCECargaHorariaPessoal
    Inherits ActiveRecord(Of D_POCECargaHorariaPessoal)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Parameterless construction applies SetDefaults and then MarkNew, so a later Save treats the
    ''' record as a new row to insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Unlike the parameterless constructor, this skips SetDefaults; with useDatabaseDefaults True
    ''' it applies ForceDefaults instead, and with False the columns are left unset before the
    ''' record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Indirection so the constructors share one call for applying defaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Defaults are set before LoadByKey, so the values of the row whose primary key equals keyID
    ''' are applied after them.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the record whose column named columnName matches columnValue; the name is expected to
    ''' be one of the Columns strings.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Single shared entry point for schema setup, used by every constructor and by the Schema
    ''' accessor.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema Accessor"
    ''' <summary>
    ''' Builds the schema lazily when BaseSchema is still Nothing, so shared use such as CreateQuery
    ''' or the column accessors works before any instance has been created.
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
    ''' Columns are added in a fixed order, and the accessors at the end of the class read this
    ''' collection by position from 0 to 7, so reordering or inserting a column here changes what
    ''' those accessors return.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_POCECargaHorariaPessoal", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPK_CargaHorariaPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            ' Each ColumnName string must equal the matching entry in Columns, because property
            ' access and queries look columns up by that string.
            colvarPK_CargaHorariaPessoal.ColumnName = "PK_CargaHorariaPessoal"
            colvarPK_CargaHorariaPessoal.DataType = DbType.Int32
            colvarPK_CargaHorariaPessoal.MaxLength = 0
            ' Auto-increment with primary key means Insert never sets this value and leaves it to
            ' the database.
            colvarPK_CargaHorariaPessoal.AutoIncrement = True
            colvarPK_CargaHorariaPessoal.IsNullable = False
            colvarPK_CargaHorariaPessoal.IsPrimaryKey = True
            colvarPK_CargaHorariaPessoal.IsForeignKey = False
            colvarPK_CargaHorariaPessoal.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarPK_CargaHorariaPessoal)
            
            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            ' Nullable in the schema, which is why Ano has an AnoHasValue companion; the typed
            ' getter alone cannot show a null.
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarAno)
            
            Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarMes)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' AnsiString with MaxLength 100 describes a non-Unicode text column of up to 100
            ' characters.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarModifiedBy)
            
            Dim colvarDataLanc As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDataLanc.ColumnName = "DataLanc"
            colvarDataLanc.DataType = DbType.DateTime
            colvarDataLanc.MaxLength = 0
            colvarDataLanc.AutoIncrement = False
            colvarDataLanc.IsNullable = True
            colvarDataLanc.IsPrimaryKey = False
            colvarDataLanc.IsForeignKey = False
            colvarDataLanc.IsReadOnly = False
            
            schemaTable.Columns.Add(colvarDataLanc)
            
            ' BaseSchema is assigned before registration, so Schema returns this table from now on
            ' without rebuilding it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECargaHorariaPessoal", schemaTable)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Passing Schema rather than BaseSchema triggers schema setup first if it has not run yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_CargaHorariaPessoal")> _
    Public Property PK_CargaHorariaPessoal() As Integer
        Get
            ' Read as a plain Integer, since the primary key column is declared not nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_CargaHorariaPessoal)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_CargaHorariaPessoal, value)
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' A null Ano is returned as 0, so a stored 0 and a null look alike here; AnoHasValue
            ' tells them apart.
            Return If(GetColumnValue(Of Integer?)(Columns.Ano), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            ' Reads the raw nullable value instead of Ano, which would already have turned null
            ' into 0.
            If Me.GetColumnValue(Of Integer?)(Columns.Ano) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim ColumnValue As Integer? = Me.GetColumnValue(Of Integer?)(Columns.Ano)
            ' False writes Nothing so the column is saved as NULL; True only fills in 0 when the
            ' column is currently null, so with Ano at 7, setting AnoHasValue to True leaves it at
            ' 7.
            If Not value Then 'Set Column Value to Null
                Me.SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And ColumnValue Is Nothing Then 'If set to true, set a default value, only if null
                Me.SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            ' Same null handling as Ano: a null month reads as 0.
            Return If(GetColumnValue(Of Integer?)(Columns.Mes), 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of Integer?)(Columns.Mes) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as AnoHasValue: False clears Mes to null, True supplies 0 only when it is
            ' null.
            Dim ColumnValue As Integer? = Me.GetColumnValue(Of Integer?)(Columns.Mes)
            If Not value Then 'Set Column Value to Null
                Me.SetColumnValue(Columns.Mes, Nothing)
            ElseIf value And ColumnValue Is Nothing Then 'If set to true, set a default value, only if null
                Me.SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn reads as the fixed fallback DateTime built here, so check
            ' CreatedOnHasValue before treating the value as real.
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn), New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column; True writes the same fallback DateTime the getter returns,
            ' and only when the column is null.
            Dim ColumnValue As DateTime? = Me.GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then 'Set Column Value to Null
                Me.SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And ColumnValue Is Nothing Then 'If set to true, set a default value, only if null
                Me.SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Reference type, so a null column comes back as Nothing with no fallback and no
            ' HasValue companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same fallback as CreatedOn for a null ModifiedOn.
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn), New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as CreatedOnHasValue, applied to ModifiedOn.
            Dim ColumnValue As DateTime? = Me.GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then 'Set Column Value to Null
                Me.SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And ColumnValue Is Nothing Then 'If set to true, set a default value, only if null
                Me.SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

    <XmlAttribute("DataLanc")> _
    Public Property DataLanc() As DateTime
        Get
            ' Same fallback as CreatedOn for a null DataLanc.
            Return If(GetColumnValue(Of DateTime?)(Columns.DataLanc), New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataLanc, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataLancHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of DateTime?)(Columns.DataLanc) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as CreatedOnHasValue, applied to DataLanc.
            Dim ColumnValue As DateTime? = Me.GetColumnValue(Of DateTime?)(Columns.DataLanc)
            If Not value Then 'Set Column Value to Null
                Me.SetColumnValue(Columns.DataLanc, Nothing)
            ElseIf value And ColumnValue Is Nothing Then 'If set to true, set a default value, only if null
                Me.SetColumnValue(Columns.DataLanc, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
#End Region

#Region "Schema Column Names"
    ''' <summary>
    ''' Column name strings used as keys by every property getter and setter; they must stay
    ''' identical to the ColumnName values set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
#Region "Column Names"
        Public Shared PK_CargaHorariaPessoal As String = "PK_CargaHorariaPessoal"
        Public Shared Ano As String = "Ano"
        Public Shared Mes As String = "Mes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DataLanc As String = "DataLanc"
#End Region

    End Structure
    'no foreign keys

#End Region

#Region "Shared CRUD methods"
    'insert
    Public Shared Sub Insert(ByVal varAno As Integer, ByVal varMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDataLanc As DateTime)
        ' Created through the parameterless constructor, so the instance is marked new and Save
        ' inserts it; the key is not set because the database generates it.
        Dim item As New D_POCECargaHorariaPessoal()

        item.Ano = varAno
        item.Mes = varMes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DataLanc = varDataLanc

        ' Uses the web request's user name when an HttpContext exists, otherwise the current
        ' thread principal's name, and passes it to Save.
        if Not System.Web.HttpContext.Current Is Nothing Then
          item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
          item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPK_CargaHorariaPessoal As Integer, ByVal varAno As Integer, ByVal varMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDataLanc As DateTime)
        ' A detached instance filled from the arguments, with nothing loaded from the database, so
        ' every column is written from the values passed in.
        Dim item As New D_POCECargaHorariaPessoal()

        item.PK_CargaHorariaPessoal = varPK_CargaHorariaPessoal
        item.Ano = varAno
        item.Mes = varMes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DataLanc = varDataLanc
        ' Reverses the MarkNew done by the constructor, so Save updates the row with key
        ' varPK_CargaHorariaPessoal; without this a new row would be inserted.
        item.IsNew = False

        ' Same user name choice as in Insert.
        if Not System.Web.HttpContext.Current Is Nothing Then
          item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
          item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_CargaHorariaPessoalColumn() As TableSchema.TableColumn
        Get
            ' Positional lookup: index 0 is correct only while PK_CargaHorariaPessoal is the first
            ' column added in GetTableSchema.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            ' Index 1 matches Ano, the second column added.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DataLancColumn() As TableSchema.TableColumn
        Get
            ' Index 7 is the last of the eight columns added, DataLanc.
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

End Class

End Namespace
