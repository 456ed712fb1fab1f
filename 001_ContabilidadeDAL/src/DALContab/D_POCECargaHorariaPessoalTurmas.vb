' ************************************************************************************************************
'
' Objetivo: Grava as turmas que o pessoal deu aulas na carga horária
'
' ************************************************************************************************************
Imports System
Imports SubSonic
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab
	'''<summary>
	''' This is an ActiveRecord class which wraps the view table.
	'''</summary>
    <Serializable()> _
	Public Class D_POCECargaHorariaPessoalTurmas
		Inherits ActiveRecord(Of D_POCECargaHorariaPessoalTurmas)
		
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds a new unsaved row: the schema is ensured first so column values have a table to
		''' bind to, then the record's defaults are applied before MarkNew flags it so that Save
		''' inserts it.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults False no defaults are applied at all, unlike the parameterless
		''' constructor; with True ForceDefaults is used instead of SetDefaults. Either way the row
		''' is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
        
        ''' <summary>
        ''' Wraps the inherited SetDefaults so the parameterless, key and column-value constructors
        ''' share one call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults
        End Sub
		
		''' <summary>
		''' Loads an existing row by primary key value; defaults are set first and then overwritten
		''' by whatever LoadByKey fills in.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by matching one named column to a value; passing one of the Columns names keeps
		''' the name in step with the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shadows the base member of the same name; every constructor and the Schema getter go
		''' through it, so the schema is registered before any column access.
		''' </summary>
		Protected Overloads Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
        ''' <summary>
        ''' Lazily builds the schema on first read, so CreateQuery and the typed column properties
        ''' work even before any instance has been constructed.
        ''' </summary>
        Public Overloads Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
        
		''' <summary>
		''' The body runs only while IsSchemaInitialized is false; once the schema is built, later
		''' calls return without rebuilding. Columns are added in a fixed order that the typed
		''' column properties below rely on by index.
		''' </summary>
		Private Overloads Shared Sub GetTableSchema()
			
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_POCECargaHorariaPessoalTurmas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The table is bound to the provider named SubSonicProviderContabilidade, and the
				' same name is used when registering the schema at the end, so both must match for
				' queries to reach the same database.
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKCargaHorariaPessoalTurmas As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Identity primary key: AutoIncrement true means the value is produced by the
				' database on insert, so Insert never sets it, while Update must supply it to
				' target a row.
				colvarPKCargaHorariaPessoalTurmas.ColumnName = "PK_CargaHorariaPessoalTurmas"
				colvarPKCargaHorariaPessoalTurmas.DataType = DbType.Int32
				colvarPKCargaHorariaPessoalTurmas.MaxLength = 0
				colvarPKCargaHorariaPessoalTurmas.AutoIncrement = true
				colvarPKCargaHorariaPessoalTurmas.IsNullable = false
				colvarPKCargaHorariaPessoalTurmas.IsPrimaryKey = true
				colvarPKCargaHorariaPessoalTurmas.IsForeignKey = false
				colvarPKCargaHorariaPessoalTurmas.IsReadOnly = false
				schema.Columns.Add(colvarPKCargaHorariaPessoalTurmas)
				
				Dim colvarFKCargaHorariaPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Every column after the key is nullable; the Integer properties map a database
				' null to 0 and expose the real state through their HasValue companions.
				colvarFKCargaHorariaPessoal.ColumnName = "FK_CargaHorariaPessoal"
				colvarFKCargaHorariaPessoal.DataType = DbType.Int32
				colvarFKCargaHorariaPessoal.MaxLength = 0
				colvarFKCargaHorariaPessoal.AutoIncrement = false
				colvarFKCargaHorariaPessoal.IsNullable = true
				colvarFKCargaHorariaPessoal.IsPrimaryKey = false
				colvarFKCargaHorariaPessoal.IsForeignKey = false
				colvarFKCargaHorariaPessoal.IsReadOnly = false
				schema.Columns.Add(colvarFKCargaHorariaPessoal)
				
				Dim colvarFKCargaHorariaPessoalValores As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKCargaHorariaPessoalValores.ColumnName = "FK_CargaHorariaPessoalValores"
				colvarFKCargaHorariaPessoalValores.DataType = DbType.Int32
				colvarFKCargaHorariaPessoalValores.MaxLength = 0
				colvarFKCargaHorariaPessoalValores.AutoIncrement = false
				colvarFKCargaHorariaPessoalValores.IsNullable = true
				colvarFKCargaHorariaPessoalValores.IsPrimaryKey = false
				colvarFKCargaHorariaPessoalValores.IsForeignKey = false
				colvarFKCargaHorariaPessoalValores.IsReadOnly = false
				schema.Columns.Add(colvarFKCargaHorariaPessoalValores)
				
				Dim colvarIdTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdTurma.ColumnName = "IdTurma"
				colvarIdTurma.DataType = DbType.Int32
				colvarIdTurma.MaxLength = 0
				colvarIdTurma.AutoIncrement = false
				colvarIdTurma.IsNullable = true
				colvarIdTurma.IsPrimaryKey = false
				colvarIdTurma.IsForeignKey = false
				colvarIdTurma.IsReadOnly = false
				schema.Columns.Add(colvarIdTurma)
				
				Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdEscola.ColumnName = "IdEscola"
				colvarIdEscola.DataType = DbType.Int32
				colvarIdEscola.MaxLength = 0
				colvarIdEscola.AutoIncrement = false
				colvarIdEscola.IsNullable = true
				colvarIdEscola.IsPrimaryKey = false
				colvarIdEscola.IsForeignKey = false
				colvarIdEscola.IsReadOnly = false
				schema.Columns.Add(colvarIdEscola)
				
				Dim colvarTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTurma.ColumnName = "Turma"
				' AnsiString with MaxLength 255 describes a non-Unicode text column of up to 255
				' characters.
				colvarTurma.DataType = DbType.AnsiString
				colvarTurma.MaxLength = 255
				colvarTurma.AutoIncrement = false
				colvarTurma.IsNullable = true
				colvarTurma.IsPrimaryKey = false
				colvarTurma.IsForeignKey = false
				colvarTurma.IsReadOnly = false
				schema.Columns.Add(colvarTurma)
				
				Dim colvarIdAnoEscolar As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdAnoEscolar.ColumnName = "IdAnoEscolar"
				colvarIdAnoEscolar.DataType = DbType.Int32
				colvarIdAnoEscolar.MaxLength = 0
				colvarIdAnoEscolar.AutoIncrement = false
				colvarIdAnoEscolar.IsNullable = true
				colvarIdAnoEscolar.IsPrimaryKey = false
				colvarIdAnoEscolar.IsForeignKey = false
				colvarIdAnoEscolar.IsReadOnly = false
				schema.Columns.Add(colvarIdAnoEscolar)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				' The audit name columns, CreatedBy and ModifiedBy, hold up to 100 characters
				' each.
				colvarCreatedBy.MaxLength = 100
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 100
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schema.Columns.Add(colvarModifiedBy)
				
				' Assigning BaseSchema here means the Schema getter sees a non-null value from now
				' on and no longer calls SetSQLProps.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECargaHorariaPessoalTurmas",schema)
			End If
		End Sub
		
		#End Region
		
		#Region "Query Accessor"
		''' <summary>
		''' Returns a new Query over this table; reading Schema ensures the schema exists first.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' The key is read as a plain Integer because the column cannot be null, so unlike the
		''' other numeric columns it has no HasValue companion.
		''' </summary>
		<XmlAttribute("PK_CargaHorariaPessoalTurmas")> _
		Public Property PK_CargaHorariaPessoalTurmas() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_CargaHorariaPessoalTurmas)
			End Get
			Set (ByVal value As Integer)
				SetColumnValue(Columns.PK_CargaHorariaPessoalTurmas, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_CargaHorariaPessoal")> _
		Public Property FK_CargaHorariaPessoal() As Integer
			Get
				' A null column reads as 0, so 0 here cannot be told apart from a stored zero;
				' FK_CargaHorariaPessoalHasValue makes that distinction.
				Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoal)
				If Not ret.HasValue then
					Return 0
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As Integer)
				SetColumnValue(Columns.FK_CargaHorariaPessoal, value)
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps this helper out of XML serialization, so only the column value itself is
		''' written as an attribute.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_CargaHorariaPessoalHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoal).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				' Setting False writes Nothing, a database null; setting True fills 0 only when
				' the column is null and leaves an existing value untouched. Example: a stored 12
				' stays 12 after setting True, while a null becomes 0.
				Dim isNull As Boolean = Not GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoal).HasValue
				If Not value Then
					SetColumnValue(Columns.FK_CargaHorariaPessoal, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.FK_CargaHorariaPessoal, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("FK_CargaHorariaPessoalValores")> _
		Public Property FK_CargaHorariaPessoalValores() As Integer
			Get
				' Same rule as FK_CargaHorariaPessoal: null reads as 0.
				Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoalValores)
				If Not ret.HasValue then
					Return 0
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As Integer)
				SetColumnValue(Columns.FK_CargaHorariaPessoalValores, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_CargaHorariaPessoalValoresHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoalValores).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				' Same rule: False clears to null, True only fills 0 into a null.
				Dim isNull As Boolean = Not GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoalValores).HasValue
				If Not value Then
					SetColumnValue(Columns.FK_CargaHorariaPessoalValores, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.FK_CargaHorariaPessoalValores, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("IdTurma")> _
		Public Property IdTurma() As Integer
			Get
				' A null class id reads as 0; IdTurmaHasValue tells whether a value is actually
				' stored.
				Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.IdTurma)
				If Not ret.HasValue then
					Return 0
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As Integer)
				SetColumnValue(Columns.IdTurma, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property IdTurmaHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.IdTurma).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				' Clearing to null and filling 0 follow the same pattern as the other HasValue
				' setters.
				Dim isNull As Boolean = Not GetColumnValue(Of Integer?)(Columns.IdTurma).HasValue
				If Not value Then
					SetColumnValue(Columns.IdTurma, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.IdTurma, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("IdEscola")> _
		Public Property IdEscola() As Integer
			Get
				' A null school id also reads as 0.
				Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
				If Not ret.HasValue then
					Return 0
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As Integer)
				SetColumnValue(Columns.IdEscola, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property IdEscolaHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.IdEscola).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				' Setting True on a stored IdEscola keeps it; only a null is replaced by 0.
				Dim isNull As Boolean = Not GetColumnValue(Of Integer?)(Columns.IdEscola).HasValue
				If Not value Then
					SetColumnValue(Columns.IdEscola, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.IdEscola, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("Turma")> _
		Public Property Turma() As String
			Get
				' Text columns are read without substitution, so a null column returns Nothing
				' rather than an empty string.
				Return GetColumnValue(Of String)(Columns.Turma)
			End Get
			Set (ByVal value As String)
				SetColumnValue(Columns.Turma, value)
			End Set
		End Property
		  
		<XmlAttribute("IdAnoEscolar")> _
		Public Property IdAnoEscolar() As Integer
			Get
				' A null IdAnoEscolar reads as 0, the same as the other nullable integers.
				Dim ret As Integer? = GetColumnValue(Of Integer?)(Columns.IdAnoEscolar)
				If Not ret.HasValue then
					Return 0
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As Integer)
				SetColumnValue(Columns.IdAnoEscolar, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property IdAnoEscolarHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.IdAnoEscolar).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				Dim isNull As Boolean = Not GetColumnValue(Of Integer?)(Columns.IdAnoEscolar).HasValue
				If Not value Then
					SetColumnValue(Columns.IdAnoEscolar, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.IdAnoEscolar, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null date reads as 1 January 1900 instead of failing; CreatedOnHasValue tells
				' whether it was really stored.
				Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not ret.HasValue then
					Return new DateTime(1900,1,1)
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				' Setting True on a null fills 1 January 1900, the same value the getter returns
				' for null, so reading back gives that date either way.
				Dim isNull As Boolean = Not GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set (ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' Same 1 January 1900 substitute for null as CreatedOn.
				Dim ret As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not ret.HasValue then
					Return new DateTime(1900,1,1)
				Else
					Return ret
				End If
			End Get
			Set (ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set (value As Boolean)
				' False clears ModifiedOn to null; True only fills 1 January 1900 into a null.
				Dim isNull As Boolean = Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And isNull Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				' ModifiedBy is read as-is, so a null gives Nothing.
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set (ByVal value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		#End Region
		
		#Region "Methods"
		
		''' <summary>
		''' Creates a new row from plain values and saves it as an insert, leaving the key to the
		''' database. Because the parameters are non-nullable, every nullable column is written with
		''' a value, so zeros and dates are stored instead of nulls.
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_CargaHorariaPessoal As System.Int32, ByVal varFK_CargaHorariaPessoalValores As System.Int32, ByVal varIdTurma As System.Int32, ByVal varIdEscola As System.Int32, ByVal varTurma As System.String, ByVal varIdAnoEscolar As System.Int32, ByVal varCreatedOn As System.DateTime, ByVal varCreatedBy As System.String, ByVal varModifiedOn As System.DateTime, ByVal varModifiedBy As System.String)
			Dim item As New D_POCECargaHorariaPessoalTurmas()
			
			item.FK_CargaHorariaPessoal = varFK_CargaHorariaPessoal
			
			item.FK_CargaHorariaPessoalValores = varFK_CargaHorariaPessoalValores
			
			item.IdTurma = varIdTurma
			
			item.IdEscola = varIdEscola
			
			item.Turma = varTurma
			
			item.IdAnoEscolar = varIdAnoEscolar
			
			' The audit dates and names come from the caller here, not from the system clock.
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
		
			' The name passed to Save comes from the web request's user when running under ASP.NET
			' and from the current thread's principal otherwise, such as in a service or desktop
			' process.
			if (System.Web.HttpContext.Current IsNot Nothing) then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			end if
		End Sub
		
		''' <summary>
		''' Updates a row by key without reading it first: all eleven columns are overwritten from
		''' the arguments, so callers must pass every current value, including CreatedOn and
		''' CreatedBy, or those will be replaced.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_CargaHorariaPessoalTurmas As System.Int32, ByVal varFK_CargaHorariaPessoal As System.Int32, ByVal varFK_CargaHorariaPessoalValores As System.Int32, ByVal varIdTurma As System.Int32, ByVal varIdEscola As System.Int32, ByVal varTurma As System.String, ByVal varIdAnoEscolar As System.Int32, ByVal varCreatedOn As System.DateTime, ByVal varCreatedBy As System.String, ByVal varModifiedOn As System.DateTime, ByVal varModifiedBy As System.String)
			' The parameterless constructor marks the item new and applies defaults, which is why
			' IsNew is reset below.
			Dim item As New D_POCECargaHorariaPessoalTurmas()
			
				item.PK_CargaHorariaPessoalTurmas = varPK_CargaHorariaPessoalTurmas
				
				item.FK_CargaHorariaPessoal = varFK_CargaHorariaPessoal
				
				item.FK_CargaHorariaPessoalValores = varFK_CargaHorariaPessoalValores
				
				item.IdTurma = varIdTurma
				
				item.IdEscola = varIdEscola
				
				item.Turma = varTurma
				
				item.IdAnoEscolar = varIdAnoEscolar
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
			' Clearing IsNew makes Save take the update path for the key set above instead of
			' inserting a new row.
			item.IsNew = false
			
		
			' Same choice of identity name as in Insert.
			if (System.Web.HttpContext.Current IsNot Nothing) then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			end if
		End Sub
		
		#End Region
		
    
        #Region "Typed Columns"
        
		''' <summary>
		''' These look up columns by position, so indexes 0 to 10 must stay in the order
		''' GetTableSchema adds them; inserting a column there shifts every later index.
		''' </summary>
		Public Shared ReadOnly Property PK_CargaHorariaPessoalTurmasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_CargaHorariaPessoalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_CargaHorariaPessoalValoresColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property IdTurmaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property TurmaColumn() As TableSchema.TableColumn
			Get
				' Index 5 is Turma, the sixth column added.
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property IdAnoEscolarColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				' Index 7 is CreatedOn, the eighth column added.
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				' Index 10 is ModifiedBy, the last of the eleven columns.
				Return Schema.Columns(10)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Shared string constants naming each column, used by the properties in GetColumnValue and
		''' SetColumnValue so each name is spelled in one place.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' A Visual Basic Structure must declare at least one instance member, which this
			 ''' field supplies.
			 ''' </summary>
			 Dim x As Integer
			 Public Shared PK_CargaHorariaPessoalTurmas As String = "PK_CargaHorariaPessoalTurmas"
			 Public Shared FK_CargaHorariaPessoal As String = "FK_CargaHorariaPessoal"
			 Public Shared FK_CargaHorariaPessoalValores As String = "FK_CargaHorariaPessoalValores"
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
	'''<summary>
	''' Strongly-typed collection for the D_POCECargaHorariaPessoalValores class.
	'''</summary>
    <Serializable()> _
	Public Class D_POCECargaHorariaPessoalValoresCollection
		Inherits ActiveList(Of D_POCECargaHorariaPessoalValores, D_POCECargaHorariaPessoalValoresCollection)
		
		''' <summary>
		''' Necessary to allow filtering.
		''' </summary>
		''' <returns>D_POCECargaHorariaPessoalValoresCollection</returns>
		Public Function Filter() As D_POCECargaHorariaPessoalValoresCollection
			' Walks from the last item down to the first, so removing an item does not shift the
			' positions still to be visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_POCECargaHorariaPessoalValores = Me(i)
				' An item must satisfy every Where to stay; the first one it fails removes it.
				For Each wh As Where In wheres
					' remove is reset for each Where, so only the current condition decides.
					Dim remove As Boolean = False
					' The property is found by the Where's ColumnName, so the name must match a
					' public property of the item type.
					Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only Comparison.Equals is tested; Wheres with any other comparison never
						' remove an item.
						Select Case (wh.Comparison)
							Case Comparison.Equals
								' Object.Equals compares boxed values including their type, so an
								' Integer 5 property tested against a Long 5 parameter counts as
								' unequal and the item is removed, while an Integer 5 parameter
								' keeps it.
								If Not Object.Equals(val, wh.ParameterValue) Then
									remove = True
								End If
						End Select
					End If
					If remove Then
						Me.Remove(item)
						' Leaving the inner loop at once skips the remaining Wheres for an item
						' already removed.
						Exit For
					End If
				Next
			Next
			' Returns the same collection, now reduced in place, so calls can be chained.
			Return Me
		End Function
		
	End Class
End Namespace
