' Maps rows of the dbo.D_AnaliticaTurmas table through SubSonic's ActiveRecord. Every constructor
' first makes sure the table schema is built and registered with the provider named
' SubSonicProviderContabilidade, and only then sets defaults, marks the record new or loads it.
' The typed properties read and write column values through that schema, using the names held in
' the Columns structure. They turn database NULLs into 0 or 1 January 1900, and each nullable
' column has a HasValue companion to tell the two apart. The shared Insert and Update helpers fill
' a fresh instance from arguments and save it under the current web or thread user name, and the
' positional Column accessors expose schema columns in the order they were added.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Table: D_AnaliticaTurmas
''' Primary Key: PK_AnaliticaTurmas
''' </summary>
<Serializable()> _
Public Class D_AnaliticaTurmas
    Inherits ActiveRecord(Of D_AnaliticaTurmas)
#Region "Constructors"
    ''' <summary>
    ''' A fresh record applies the default values, then is marked new so that a later Save inserts
    ''' it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults. With False no defaults are
    ''' applied at all, and with True ForceDefaults is used instead before the record is marked new.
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
    ''' Defaults are set before LoadByKey so that the loaded row's values replace them. The record
    ''' is not marked new here.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Works like the key constructor but loads by any column name and value. Pass a name from the
    ''' Columns structure so it matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Every constructor calls this first, because column reads and writes go through the table
    ''' schema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
    ''' Column accessors work before any instance exists.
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
        ' The IsSchemaInitialized guard makes the build and the provider registration happen once;
        ' later calls do nothing.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_AnaliticaTurmas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            
            Dim colvarPKAnaliticaTurmas As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKAnaliticaTurmas.ColumnName = "PK_AnaliticaTurmas"
            colvarPKAnaliticaTurmas.DataType = DbType.Int32
            colvarPKAnaliticaTurmas.MaxLength = 0
            ' The database generates the key, which is why Insert never assigns
            ' PK_AnaliticaTurmas.
            colvarPKAnaliticaTurmas.AutoIncrement = True
            colvarPKAnaliticaTurmas.IsNullable = False
            colvarPKAnaliticaTurmas.IsPrimaryKey = True
            colvarPKAnaliticaTurmas.IsForeignKey = False
            colvarPKAnaliticaTurmas.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKAnaliticaTurmas)
            
            Dim colvarFKAnalitica As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFKAnalitica.ColumnName = "FK_Analitica"
            colvarFKAnalitica.DataType = DbType.Int32
            colvarFKAnalitica.MaxLength = 0
            colvarFKAnalitica.AutoIncrement = False
            ' This column and the other Int32 and DateTime columns after it accept NULL, which is
            ' why their properties come with HasValue companions.
            colvarFKAnalitica.IsNullable = True
            colvarFKAnalitica.IsPrimaryKey = False
            colvarFKAnalitica.IsForeignKey = False
            colvarFKAnalitica.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKAnalitica)
            
            Dim colvarIdTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarIdTurma.ColumnName = "IdTurma"
            colvarIdTurma.DataType = DbType.Int32
            colvarIdTurma.MaxLength = 0
            colvarIdTurma.AutoIncrement = False
            colvarIdTurma.IsNullable = True
            colvarIdTurma.IsPrimaryKey = False
            colvarIdTurma.IsForeignKey = False
            colvarIdTurma.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdTurma)
            
            Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarIdEscola.ColumnName = "IdEscola"
            colvarIdEscola.DataType = DbType.Int32
            colvarIdEscola.MaxLength = 0
            colvarIdEscola.AutoIncrement = False
            colvarIdEscola.IsNullable = True
            colvarIdEscola.IsPrimaryKey = False
            colvarIdEscola.IsForeignKey = False
            colvarIdEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdEscola)
            
            Dim colvarTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarTurma.ColumnName = "Turma"
            colvarTurma.DataType = DbType.AnsiString
            ' Turma allows 255 characters, while CreatedBy and ModifiedBy below allow 100.
            colvarTurma.MaxLength = 255
            colvarTurma.AutoIncrement = False
            colvarTurma.IsNullable = True
            colvarTurma.IsPrimaryKey = False
            colvarTurma.IsForeignKey = False
            colvarTurma.IsReadOnly = False
            schemaTable.Columns.Add(colvarTurma)
            
            Dim colvarIdAnoEscolar As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarIdAnoEscolar.ColumnName = "IdAnoEscolar"
            colvarIdAnoEscolar.DataType = DbType.Int32
            colvarIdAnoEscolar.MaxLength = 0
            colvarIdAnoEscolar.AutoIncrement = False
            colvarIdAnoEscolar.IsNullable = True
            colvarIdAnoEscolar.IsPrimaryKey = False
            colvarIdAnoEscolar.IsForeignKey = False
            colvarIdAnoEscolar.IsReadOnly = False
            schemaTable.Columns.Add(colvarIdAnoEscolar)
            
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
            
            ' The table is stored as the shared schema only after all ten columns have been added,
            ' so the Schema getter sees the complete column list.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnaliticaTurmas",schemaTable)
        
        End If
    End Sub
    
    Public Shared Function CreateQuery() As Query
        ' Reading Schema here triggers the lazy build, so a query can be created without first
        ' constructing a record.
        Return New Query(Schema)
    End Function
    
#End Region
    
#Region "Props"
    
    <XmlAttribute("PK_AnaliticaTurmas")> _
    Public Property PK_AnaliticaTurmas() As Integer
        Get
            ' Read as a plain Integer because the key column is declared not nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_AnaliticaTurmas)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AnaliticaTurmas, value)
        End Set
    End Property
    
    <XmlAttribute("FK_Analitica")> _
    Public Property FK_Analitica() As Integer
        Get
            ' NULL is reported as 0, so a stored 0 and a NULL look the same here; use
            ' FK_AnaliticaHasValue to tell them apart. For example, a row with FK_Analitica NULL
            ' gives FK_Analitica = 0 and FK_AnaliticaHasValue = False.
            Dim varFK_Analitica As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica)
            If Not varFK_Analitica.HasValue Then
                Return 0
            Else
                Return varFK_Analitica.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' This setter always stores a value and never NULL, so assigning 0 writes 0. Clear the
            ' column through FK_AnaliticaHasValue = False.
            SetColumnValue(Columns.FK_Analitica, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Kept out of XML so that serialization carries only the column value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AnaliticaHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica) IsNot Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL, while setting True writes 0 only when the column is NULL
            ' and leaves an existing value alone. For example, FK_Analitica 7 stays 7 after
            ' HasValue = True, becomes NULL after False, then becomes 0 after True again.
            Dim varFK_Analitica As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Analitica)
            If Not value Then
                SetColumnValue(Columns.FK_Analitica, DirectCast(Nothing, Integer?))
            ElseIf value AndAlso Not varFK_Analitica.HasValue Then
                SetColumnValue(Columns.FK_Analitica, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("IdTurma")> _
    Public Property IdTurma() As Integer
        Get
            ' Uses the same NULL-to-0 mapping as FK_Analitica, so check IdTurmaHasValue when 0
            ' could be a real id.
            Dim varIdTurma As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma)
            If Not varIdTurma.HasValue Then
                Return 0
            Else
                Return varIdTurma.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdTurma, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property IdTurmaHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma) IsNot Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same rule as FK_AnaliticaHasValue: False clears to NULL, and True fills
            ' 0 only into a NULL.
            Dim varIdTurma As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdTurma)
            If Not value Then
                SetColumnValue(Columns.IdTurma, DirectCast(Nothing, Integer?))
            ElseIf value AndAlso Not varIdTurma.HasValue Then
                SetColumnValue(Columns.IdTurma, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("IdEscola")> _
    Public Property IdEscola() As Integer
        Get
            ' NULL reads as 0, and IdEscolaHasValue distinguishes it from a stored 0.
            Dim varIdEscola As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If Not varIdEscola.HasValue Then
                Return 0
            Else
                Return varIdEscola.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property IdEscolaHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola) IsNot Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' False clears IdEscola to NULL, and True writes 0 only if it is currently NULL.
            Dim varIdEscola As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
            If Not value Then
                SetColumnValue(Columns.IdEscola, DirectCast(Nothing, Integer?))
            ElseIf value AndAlso Not varIdEscola.HasValue Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("Turma")> _
    Public Property Turma() As String
        Get
            ' String columns have no HasValue companion, and the value is returned as
            ' GetColumnValue gives it, with no substitution like the numeric properties make.
            Return GetColumnValue(Of String)(Columns.Turma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Turma, value)
        End Set
    End Property
    
    <XmlAttribute("IdAnoEscolar")> _
    Public Property IdAnoEscolar() As Integer
        Get
            ' NULL reads as 0, as with the other nullable Integer columns.
            Dim varIdAnoEscolar As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar)
            If Not varIdAnoEscolar.HasValue Then
                Return 0
            Else
                Return varIdAnoEscolar.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdAnoEscolar, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property IdAnoEscolarHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar) IsNot Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim varIdAnoEscolar As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdAnoEscolar)
            If Not value Then
                SetColumnValue(Columns.IdAnoEscolar, DirectCast(Nothing, Integer?))
            ElseIf value AndAlso Not varIdAnoEscolar.HasValue Then
                SetColumnValue(Columns.IdAnoEscolar, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' NULL is reported as 1 January 1900, and CreatedOnHasValue tells a stored 1900-01-01
            ' apart from a NULL.
            Dim varCreatedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not varCreatedOn.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varCreatedOn.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Always stores the given date, since the DateTime type cannot carry NULL. Clearing
            ' the column needs CreatedOnHasValue = False.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' True on a NULL column stores 1 January 1900, the same value the getter reports for
            ' NULL. The date read back therefore stays 1900-01-01, but HasValue flips from False
            ' to True.
            Dim varCreatedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, DirectCast(Nothing, DateTime?))
            ElseIf value AndAlso Not varCreatedOn.HasValue Then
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
            ' Reports NULL as 1 January 1900, the same mapping as CreatedOn.
            Dim varModifiedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not varModifiedOn.HasValue Then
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
            Return (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' False clears ModifiedOn to NULL, and True writes 1 January 1900 only if it is
            ' currently NULL.
            Dim varModifiedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, DirectCast(Nothing, DateTime?))
            ElseIf value AndAlso Not varModifiedOn.HasValue Then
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
    
    
    'no foreign key tables defined (0)
    
    
	
	
#Region "Create-Update"
	''' <summary>
	''' Insert an instance of the D_AnaliticaTurmas class.
	''' </summary> 
	
	Public Shared Sub Insert(ByVal varFK_Analitica As Integer,ByVal varIdTurma As Integer,ByVal varIdEscola As Integer,ByVal varTurma As String,ByVal varIdAnoEscolar As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
		' The parameterless constructor applies defaults and marks the item new, so the Save below
		' inserts a row.
		Dim item As New D_AnaliticaTurmas()
		
		' Each Integer and DateTime argument is stored as a value, so Insert cannot write NULL to
		' these columns; passing 0 stores 0. PK_AnaliticaTurmas is left for the database to
		' assign.
		item.FK_Analitica = varFK_Analitica
		
		item.IdTurma = varIdTurma
		
		item.IdEscola = varIdEscola
		
		item.Turma = varTurma
		
		item.IdAnoEscolar = varIdAnoEscolar
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
	
		' The user name handed to Save comes from the web request when one is active, otherwise
		' from the current thread's principal.
		If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	   
	End Sub
	
	''' <summary>
	''' Update an instance of the D_AnaliticaTurmas class.
	''' </summary>
	Public Shared Sub Update(ByVal varPK_AnaliticaTurmas As Integer,ByVal varFK_Analitica As Integer,ByVal varIdTurma As Integer,ByVal varIdEscola As Integer,ByVal varTurma As String,ByVal varIdAnoEscolar As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
		' The row is not loaded first; a blank item is filled from the arguments. Every column is
		' therefore overwritten with what is passed, including CreatedOn and CreatedBy.
		Dim item As New D_AnaliticaTurmas()
		
			' The key picks which row Save updates.
			item.PK_AnaliticaTurmas = varPK_AnaliticaTurmas
		
			item.FK_Analitica = varFK_Analitica
		
			item.IdTurma = varIdTurma
		
			item.IdEscola = varIdEscola
		
			item.Turma = varTurma
		
			item.IdAnoEscolar = varIdAnoEscolar
		
			item.CreatedOn = varCreatedOn
		
			item.CreatedBy = varCreatedBy
		
			item.ModifiedOn = varModifiedOn
		
			item.ModifiedBy = varModifiedBy
		
		' The parameterless constructor marked the item new, so clearing IsNew makes Save update
		' the row with this key instead of inserting a new one.
		item.IsNew = False
		
	
		' The user name is chosen the same way as in Insert.
		If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
		
	End Sub
#End Region
	
#Region "Columns Struct"
	Public Shared ReadOnly Property PK_AnaliticaTurmasColumn() As TableSchema.TableColumn
			Get
				' Position 0 matches the first Add in GetTableSchema, and every accessor here
				' depends on that order.
				Return Schema.Columns(0)
			End Get
	End Property
	
	Public Shared ReadOnly Property FK_AnaliticaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
	End Property
	
	Public Shared ReadOnly Property IdTurmaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
	End Property
	
	Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
	End Property
	
	Public Shared ReadOnly Property TurmaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
	End Property
	
	Public Shared ReadOnly Property IdAnoEscolarColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
	End Property
	
	Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
	End Property
	
	Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
	End Property
	
	Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
	End Property
	
	Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				' Index 9 is the last of the ten columns added.
				Return Schema.Columns(9)
			End Get
	End Property
	
#End Region	
	
#Region "Columns Struct"
	''' <summary>
	''' Holds the column names as strings, and the properties use them to read and write values.
	''' Each name must equal the ColumnName given in GetTableSchema so that the properties and the
	''' schema refer to the same column.
	''' </summary>
	Public Structure Columns
		
		Dim x As Integer
			
		 Public Shared PK_AnaliticaTurmas As String = "PK_AnaliticaTurmas"
		 Public Shared FK_Analitica As String = "FK_Analitica"
		 Public Shared IdTurma As String = "IdTurma"
		 Public Shared IdEscola As String = "IdEscola"
		 Public Shared Turma As String = "Turma"
		 Public Shared IdAnoEscolar As String = "IdAnoEscolar"
		 Public Shared CreatedOn As String = "CreatedOn"
		 Public Shared CreatedBy As String = "CreatedBy"
		 Public Shared ModifiedOn As String = "ModifiedOn"
		 Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure
#End Region	
End Class
End Namespace
