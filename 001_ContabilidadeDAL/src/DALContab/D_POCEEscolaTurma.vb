' Maps rows of the dbo.D_POCEEscolaTurma table to SubSonic ActiveRecord objects bound to the
' SubSonicProviderContabilidade provider. Every constructor first builds or reuses the shared
' table schema. It then either applies defaults or loads a row by key or by a column value. Typed
' properties read and write column values through the names held in the nested Columns structure,
' turning database nulls into 0 or 1900-01-01 and exposing HasValue companions to tell them apart.
' The shared Insert and Update helpers fill a fresh instance from their arguments and save it
' under the name of the current web user or thread principal. The typed column accessors pick
' schema columns by the order in which they were added.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
<Serializable> _
Public Class D_POCEEscolaTurma
    Inherits ActiveRecord(Of D_POCEEscolaTurma)
    #Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Schema setup runs before SetDefaults and MarkNew, so the column list exists when defaults
    ''' are written. The object is then flagged as new, so a later Save treats it as a row still to
    ''' be inserted.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    
    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it asks
    ''' ForceDefaults for the database defaults; with False no defaults are applied at all. Either
    ''' way the object ends up marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        MyBase.New()
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Single place through which the parameterless, key and column constructors apply SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Defaults are applied before LoadByKey runs. Unlike the two constructors above, this one does
    ''' not call MarkNew itself.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        ' Populates an object with its data, using 
        ' its Key value
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        ' Populates an object with data, based on the passed-in
        ' Column name and value. Make sure the column name matches
        ' the underlying database; it's used in a Select statement.
        MyBase.New()
        SetSQLProps()
        InitSetDefaults()
        ' columnName goes into the Select, so passing one of the Columns names (for example
        ' Columns.NomeTurma) keeps it in step with the schema built below.
        LoadByParam(columnName, columnValue)
    End Sub
    
    ''' <summary>
    ''' Called by every constructor and by Schema; it only delegates to GetTableSchema, whose
    ''' IsSchemaInitialized guard makes repeat calls skip the build.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
    
#Region "Schema Accessor"
    ''' <summary>
    ''' Builds the schema lazily on first access, so the typed column accessors and CreateQuery work
    ''' even before any instance has been constructed.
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
    ''' While IsSchemaInitialized is false, this creates the twelve columns in a fixed order, stores
    ''' the result in BaseSchema and registers it with the provider under the table name. The order
    ''' of the Add calls defines the positions the typed column accessors rely on.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEEscolaTurma", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKPoceEscolaTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKPoceEscolaTurma.ColumnName = "PK_PoceEscolaTurma"
            colvarPKPoceEscolaTurma.DataType = DbType.Int32
            colvarPKPoceEscolaTurma.MaxLength = 0
            colvarPKPoceEscolaTurma.AutoIncrement = True
            colvarPKPoceEscolaTurma.IsNullable = False
            colvarPKPoceEscolaTurma.IsPrimaryKey = True
            colvarPKPoceEscolaTurma.IsForeignKey = False
            colvarPKPoceEscolaTurma.IsReadOnly = False
            
            schema.Columns.Add(colvarPKPoceEscolaTurma)
            
            ' This column and every other one after the key is nullable, which is what the
            ' HasValue companion properties expose.
            Dim colvarFKPOCEEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKPOCEEscola.ColumnName = "FK_POCEEscola"
            colvarFKPOCEEscola.DataType = DbType.Int32
            colvarFKPOCEEscola.MaxLength = 0
            colvarFKPOCEEscola.AutoIncrement = False
            colvarFKPOCEEscola.IsNullable = True
            colvarFKPOCEEscola.IsPrimaryKey = False
            colvarFKPOCEEscola.IsForeignKey = False
            colvarFKPOCEEscola.IsReadOnly = False
            
            schema.Columns.Add(colvarFKPOCEEscola)
            
            Dim colvarTipoPrograma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoPrograma.ColumnName = "TipoPrograma"
            ' AnsiString columns carry their length limits: 50 for TipoPrograma and
            ' CodigoPOCTurma, and 100 for NomeTurma, CreatedBy and ModifiedBy. Numeric and date
            ' columns use MaxLength 0.
            colvarTipoPrograma.DataType = DbType.AnsiString
            colvarTipoPrograma.MaxLength = 50
            colvarTipoPrograma.AutoIncrement = False
            colvarTipoPrograma.IsNullable = True
            colvarTipoPrograma.IsPrimaryKey = False
            colvarTipoPrograma.IsForeignKey = False
            colvarTipoPrograma.IsReadOnly = False
            
            schema.Columns.Add(colvarTipoPrograma)
            
            Dim colvarFKTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKTurma.ColumnName = "FK_Turma"
            colvarFKTurma.DataType = DbType.Int32
            colvarFKTurma.MaxLength = 0
            colvarFKTurma.AutoIncrement = False
            colvarFKTurma.IsNullable = True
            colvarFKTurma.IsPrimaryKey = False
            colvarFKTurma.IsForeignKey = False
            colvarFKTurma.IsReadOnly = False
            
            schema.Columns.Add(colvarFKTurma)
            
            Dim colvarNomeTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeTurma.ColumnName = "NomeTurma"
            colvarNomeTurma.DataType = DbType.AnsiString
            colvarNomeTurma.MaxLength = 100
            colvarNomeTurma.AutoIncrement = False
            colvarNomeTurma.IsNullable = True
            colvarNomeTurma.IsPrimaryKey = False
            colvarNomeTurma.IsForeignKey = False
            colvarNomeTurma.IsReadOnly = False
            
            schema.Columns.Add(colvarNomeTurma)
            
            Dim colvarFKAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKAno.ColumnName = "FK_Ano"
            colvarFKAno.DataType = DbType.Int32
            colvarFKAno.MaxLength = 0
            colvarFKAno.AutoIncrement = False
            colvarFKAno.IsNullable = True
            colvarFKAno.IsPrimaryKey = False
            colvarFKAno.IsForeignKey = False
            colvarFKAno.IsReadOnly = False
            
            schema.Columns.Add(colvarFKAno)
            
            Dim colvarCodigoTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoTurma.ColumnName = "CodigoTurma"
            colvarCodigoTurma.DataType = DbType.Int32
            colvarCodigoTurma.MaxLength = 0
            colvarCodigoTurma.AutoIncrement = False
            colvarCodigoTurma.IsNullable = True
            colvarCodigoTurma.IsPrimaryKey = False
            colvarCodigoTurma.IsForeignKey = False
            colvarCodigoTurma.IsReadOnly = False
            
            schema.Columns.Add(colvarCodigoTurma)
            
            Dim colvarCodigoPOCTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPOCTurma.ColumnName = "CodigoPOCTurma"
            colvarCodigoPOCTurma.DataType = DbType.AnsiString
            colvarCodigoPOCTurma.MaxLength = 50
            colvarCodigoPOCTurma.AutoIncrement = False
            colvarCodigoPOCTurma.IsNullable = True
            colvarCodigoPOCTurma.IsPrimaryKey = False
            colvarCodigoPOCTurma.IsForeignKey = False
            colvarCodigoPOCTurma.IsReadOnly = False
            
            schema.Columns.Add(colvarCodigoPOCTurma)
            
            ' The four audit columns close the list at positions 8 to 11: CreatedOn, CreatedBy,
            ' ModifiedOn, ModifiedBy.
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
            
            ' BaseSchema is what the Schema property checks, so once this is set, later reads of
            ' Schema return without rebuilding.
            BaseSchema = schema
            ' add this schema to the provider
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEEscolaTurma", schema)
        End If
    End Sub
    
#End Region
    
#Region "Query Accessor"
    ''' <summary>
    ''' Reading Schema here makes sure the table has been described and registered before the query
    ''' is built over it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Properties"
    
    ''' <summary>
    ''' The key is read as a plain Integer rather than a Nullable because the column is declared
    ''' non-nullable.
    ''' </summary>
    <XmlAttribute("PK_PoceEscolaTurma")> _
    Public Property PK_PoceEscolaTurma() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_PoceEscolaTurma)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceEscolaTurma, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Nullable Int32 exposed as Integer: a database null reads back as 0, so a stored 0 and a null
    ''' look the same here. Use FK_POCEEscolaHasValue to tell them apart. The setter can only ever
    ''' store a non-null value.
    ''' </summary>
    <XmlAttribute("FK_POCEEscola")> _
    Public Property FK_POCEEscola() As Integer
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEEscola)
            If varValue.HasValue Then
                Return varValue.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCEEscola, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Companion flag, skipped by XML serialization. Setting False writes null. Setting True writes
    ''' 0 only when the column is currently null and leaves an existing value alone: null becomes 0,
    ''' but 42 stays 42.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_POCEEscolaHasValue() As Boolean
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEEscola)
            Return varValue.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEEscola)
            If (Not value) Then
                SetColumnValue(Columns.FK_POCEEscola, Nothing)
            Else
                ' value is already True in this branch, so the test reduces to the column being
                ' null.
                If (value And (Not varValue.HasValue)) Then
                    SetColumnValue(Columns.FK_POCEEscola, 0)
                End If
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' String columns need no HasValue companion, since a String can carry Nothing itself.
    ''' </summary>
    <XmlAttribute("TipoPrograma")> _
    Public Property TipoPrograma() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoPrograma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoPrograma, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Same null-as-0 mapping as FK_POCEEscola; check FK_TurmaHasValue before treating 0 as a real
    ''' value.
    ''' </summary>
    <XmlAttribute("FK_Turma")> _
    Public Property FK_Turma() As Integer
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Turma)
            If varValue.HasValue Then
                Return varValue.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Turma, value)
        End Set
    End Property
    
    ''' <summary>
    ''' False clears FK_Turma to null; True fills in 0 only if it was null, keeping any existing
    ''' number.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_TurmaHasValue() As Boolean
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Turma)
            Return varValue.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Turma)
            If (Not value) Then
                SetColumnValue(Columns.FK_Turma, Nothing)
            Else
                If (value And (Not varValue.HasValue)) Then
                    SetColumnValue(Columns.FK_Turma, 0)
                End If
            End If
        End Set
    End Property
    
    <XmlAttribute("NomeTurma")> _
    Public Property NomeTurma() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeTurma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeTurma, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Null reads as 0 here too; FK_AnoHasValue distinguishes a real 0 from a missing year link.
    ''' </summary>
    <XmlAttribute("FK_Ano")> _
    Public Property FK_Ano() As Integer
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Ano)
            If varValue.HasValue Then
                Return varValue.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Ano, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule as the other flags: False writes null, True writes 0 only over a null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AnoHasValue() As Boolean
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Ano)
            Return varValue.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Ano)
            If (Not value) Then
                SetColumnValue(Columns.FK_Ano, Nothing)
            Else
                If (value And (Not varValue.HasValue)) Then
                    SetColumnValue(Columns.FK_Ano, 0)
                End If
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CodigoTurma is an Int32 column, unlike the string CodigoPOCTurma; null again reads back as
    ''' 0.
    ''' </summary>
    <XmlAttribute("CodigoTurma")> _
    Public Property CodigoTurma() As Integer
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.CodigoTurma)
            If varValue.HasValue Then
                Return varValue.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodigoTurma, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Flag for CodigoTurma with the same null/0 behaviour as the key-like columns above.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CodigoTurmaHasValue() As Boolean
        Get
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.CodigoTurma)
            Return varValue.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim varValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.CodigoTurma)
            If (Not value) Then
                SetColumnValue(Columns.CodigoTurma, Nothing)
            Else
                If (value And (Not varValue.HasValue)) Then
                    SetColumnValue(Columns.CodigoTurma, 0)
                End If
            End If
        End Set
    End Property
    
    <XmlAttribute("CodigoPOCTurma")> _
    Public Property CodigoPOCTurma() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPOCTurma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCTurma, value)
        End Set
    End Property
    
    ''' <summary>
    ''' A null date reads back as 1900-01-01 rather than DateTime.MinValue. CreatedOnHasValue = True
    ''' writes that same date into a null column, so afterwards the getter still returns 1900-01-01
    ''' but the flag reports True.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim varValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If varValue.HasValue Then
                Return varValue.Value
            Else
                Return New System.DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    ''' <summary>
    ''' False clears CreatedOn to null; True stores 1900-01-01 only when the column was null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim varValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            Return varValue.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim varValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If (value And (Not varValue.HasValue)) Then
                    SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
                End If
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
    ''' Same null-to-1900-01-01 mapping as CreatedOn; check ModifiedOnHasValue to know whether the
    ''' date was really stored.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim varValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If varValue.HasValue Then
                Return varValue.Value
            Else
                Return New System.DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    ''' <summary>
    ''' False clears ModifiedOn to null; True fills in 1900-01-01 only over a null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim varValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            Return varValue.HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim varValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If (value And (Not varValue.HasValue)) Then
                    SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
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
    
#End Region
    
    
    
#Region "Methods inserts/updates with audit field"
    ''' <summary>
    ''' Builds a new record from the arguments and saves it as an insert, since the parameterless
    ''' constructor marked it new. The key is not passed because the column is auto-increment.
    ''' Integer and DateTime arguments are stored as values, so this helper can never write null
    ''' into those nullable columns; 0 or a date goes in instead.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_POCEEscola As Integer, ByVal varTipoPrograma As String, ByVal varFK_Turma As Integer, ByVal varNomeTurma As String, ByVal varFK_Ano As Integer, ByVal varCodigoTurma As Integer, ByVal varCodigoPOCTurma As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCEEscolaTurma()
        
        item.FK_POCEEscola = varFK_POCEEscola
        
        item.TipoPrograma = varTipoPrograma
        
        item.FK_Turma = varFK_Turma
        
        item.NomeTurma = varNomeTurma
        
        item.FK_Ano = varFK_Ano
        
        item.CodigoTurma = varCodigoTurma
        
        item.CodigoPOCTurma = varCodigoPOCTurma
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        
        ' Inside an ASP.NET request the web user's name is passed to Save. Outside one, such as a
        ' background process, the current thread principal's name is used instead.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' No existing row is read first; the object is built from the arguments alone. Callers must
    ''' therefore pass the current values for columns they do not mean to change, including the
    ''' audit columns.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceEscolaTurma As Integer, ByVal varFK_POCEEscola As Integer, ByVal varTipoPrograma As String, ByVal varFK_Turma As Integer, ByVal varNomeTurma As String, ByVal varFK_Ano As Integer, ByVal varCodigoTurma As Integer, ByVal varCodigoPOCTurma As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCEEscolaTurma()
        
        item.PK_PoceEscolaTurma = varPK_PoceEscolaTurma
        
        item.FK_POCEEscola = varFK_POCEEscola
        
        item.TipoPrograma = varTipoPrograma
        
        item.FK_Turma = varFK_Turma
        
        item.NomeTurma = varNomeTurma
        
        item.FK_Ano = varFK_Ano
        
        item.CodigoTurma = varCodigoTurma
        
        item.CodigoPOCTurma = varCodigoPOCTurma
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' The parameterless constructor marked the object new. Clearing IsNew here makes Save
        ' treat it as the existing row identified by PK_PoceEscolaTurma rather than a new one.
        item.IsNew = False
        
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
#Region "Typed Columns"
    
    ''' <summary>
    ''' Each typed accessor picks Schema.Columns by position: 0 is PK_PoceEscolaTurma because it was
    ''' added first in GetTableSchema. Inserting or reordering a column there shifts every later
    ''' position.
    ''' </summary>
    Public Shared ReadOnly Property PK_PoceEscolaTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_POCEEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property TipoProgramaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_TurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    ''' <summary>
    ''' Position 4 is NomeTurma, the fifth Add after PK_PoceEscolaTurma, FK_POCEEscola, TipoPrograma
    ''' and FK_Turma.
    ''' </summary>
    Public Shared ReadOnly Property NomeTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodigoTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodigoPOCTurmaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    ''' <summary>
    ''' Positions 8 to 11 are the audit columns, in the order CreatedOn, CreatedBy, ModifiedOn,
    ''' ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used by every property getter and setter. Each string must equal the
    ''' ColumnName given in GetTableSchema, or reads and writes miss the column.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' A VB Structure must declare at least one instance member, and this field is the only one
        ''' here; every name below is Shared.
        ''' </summary>
        Public x As Integer
        
        Public Shared PK_PoceEscolaTurma As String = "PK_PoceEscolaTurma"
        
        Public Shared FK_POCEEscola As String = "FK_POCEEscola"
        
        Public Shared TipoPrograma As String = "TipoPrograma"
        
        Public Shared FK_Turma As String = "FK_Turma"
        
        Public Shared NomeTurma As String = "NomeTurma"
        
        Public Shared FK_Ano As String = "FK_Ano"
        
        Public Shared CodigoTurma As String = "CodigoTurma"
        
        Public Shared CodigoPOCTurma As String = "CodigoPOCTurma"
        
        Public Shared CreatedOn As String = "CreatedOn"
        
        Public Shared CreatedBy As String = "CreatedBy"
        
        Public Shared ModifiedOn As String = "ModifiedOn"
        
        Public Shared ModifiedBy As String = "ModifiedBy"
        
    End Structure
    
#End Region


End Class
End Namespace
