' Maps one row of the dbo M_EncargoIRSTipoB table onto a SubSonic ActiveRecord holding an encargo
' reference, a NIF, taxable and withheld amounts, an income type and audit fields. Every
' constructor first builds the shared table schema, whose column order fixes the indexes used by
' the typed column accessors, and then either marks the record new or loads it by key or by one
' column value. Typed properties read and write through GetColumnValue and SetColumnValue keyed by
' the Columns names, with HasValue companions exposing nullness. Insert and Update build a record
' from arguments and save it under the current web or thread user name.
Option Strict Off
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the M_EncargoIRSTipoB table.
	''' </summary>
	<Serializable()> _
	Partial Public Class M_EncargoIRSTipoB
		Inherits ActiveRecord(Of M_EncargoIRSTipoB)
	
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates a new record with the code-side defaults from SetDefaults; MarkNew makes the
		''' first Save insert rather than update.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False no defaults are applied at all, because this
		''' constructor never calls SetDefaults; when True, ForceDefaults applies them instead.
		''' Either way the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
			if useDatabaseDefaults then
				ForceDefaults()
			end if
			MarkNew()
		End Sub
		
		''' <summary>
		''' Single route to the base SetDefaults, shared by the parameterless, key and column-value
		''' constructors.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Applies defaults, then asks the base LoadByKey for the row whose primary key equals
		''' keyID.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads through the base LoadByParam by a single column; the Columns structure supplies
		''' valid names for columnName.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared, so the schema belongs to the type rather than to each instance; GetTableSchema
		''' skips all work once the base reports the schema initialized.
		''' </summary>
		Protected Shared Sub SetSQLProps()
		    GetTableSchema()
		End Sub
		
		#End Region
	
		
		#Region "Schema and Query Accessor"
		
		''' <summary>
		''' Lazy accessor that builds the schema on first use even if no record has been constructed
		''' yet, so CreateQuery and the typed column properties work without an instance.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema stays Nothing until GetTableSchema has run for this type, so the
                ' first caller pays the build cost.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
		
		''' <summary>
		''' Builds the table definition once, guarded by IsSchemaInitialized. The order of the
		''' Columns.Add calls matters: the typed column properties fetch columns by position, so
		''' PK_EncargoIRSTipoB is index 0 and ValorRetencaoDiv index 12, and inserting or reordering
		''' a column here shifts every later index.
		''' </summary>
		Private Shared Sub GetTableSchema()			
			If Not IsSchemaInitialized Then		
				'Schema declaration
				Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_EncargoIRSTipoB", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				tblSchema.Columns = New TableSchema.TableColumnCollection()
				tblSchema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_EncargoIRSTipoB As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarPK_EncargoIRSTipoB.ColumnName = "PK_EncargoIRSTipoB"
				colvarPK_EncargoIRSTipoB.DataType = DbType.Int32
				colvarPK_EncargoIRSTipoB.MaxLength = 0
				' Identity key: the database assigns it on insert, and it is the only column
				' declared not nullable.
				colvarPK_EncargoIRSTipoB.AutoIncrement = True
				colvarPK_EncargoIRSTipoB.IsNullable = False
				colvarPK_EncargoIRSTipoB.IsPrimaryKey = True
				colvarPK_EncargoIRSTipoB.IsForeignKey = False
				colvarPK_EncargoIRSTipoB.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarPK_EncargoIRSTipoB)
				
				Dim colvarFK_Encargo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFK_Encargo.ColumnName = "FK_Encargo"
				colvarFK_Encargo.DataType = DbType.Int32
				colvarFK_Encargo.MaxLength = 0
				colvarFK_Encargo.AutoIncrement = False
				colvarFK_Encargo.IsNullable = True
				colvarFK_Encargo.IsPrimaryKey = False
				' No column is flagged as a foreign key, FK_Encargo and FK_EncargoASE included, so
				' the schema itself records no relations.
				colvarFK_Encargo.IsForeignKey = False
				colvarFK_Encargo.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarFK_Encargo)
				
				Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNIF.ColumnName = "NIF"
				colvarNIF.DataType = DbType.AnsiString
				' Every AnsiString column here is limited to 50; numeric and date columns use 0
				' for no length.
				colvarNIF.MaxLength = 50
				colvarNIF.AutoIncrement = False
				colvarNIF.IsNullable = True
				colvarNIF.IsPrimaryKey = False
				colvarNIF.IsForeignKey = False
				colvarNIF.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarNIF)
				
				Dim colvarValorTributavel As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorTributavel.ColumnName = "ValorTributavel"
				colvarValorTributavel.DataType = DbType.Double
				colvarValorTributavel.MaxLength = 0
				colvarValorTributavel.AutoIncrement = False
				colvarValorTributavel.IsNullable = True
				colvarValorTributavel.IsPrimaryKey = False
				colvarValorTributavel.IsForeignKey = False
				colvarValorTributavel.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorTributavel)
				
				Dim colvarValorRetencao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorRetencao.ColumnName = "ValorRetencao"
				colvarValorRetencao.DataType = DbType.Double
				colvarValorRetencao.MaxLength = 0
				colvarValorRetencao.AutoIncrement = False
				colvarValorRetencao.IsNullable = True
				colvarValorRetencao.IsPrimaryKey = False
				colvarValorRetencao.IsForeignKey = False
				colvarValorRetencao.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorRetencao)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarModifiedBy)
				
				Dim colvarTipoRendimento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarTipoRendimento.ColumnName = "TipoRendimento"
				colvarTipoRendimento.DataType = DbType.AnsiString
				colvarTipoRendimento.MaxLength = 50
				colvarTipoRendimento.AutoIncrement = False
				colvarTipoRendimento.IsNullable = True
				colvarTipoRendimento.IsPrimaryKey = False
				colvarTipoRendimento.IsForeignKey = False
				colvarTipoRendimento.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarTipoRendimento)
				
				Dim colvarFK_EncargoASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFK_EncargoASE.ColumnName = "FK_EncargoASE"
				colvarFK_EncargoASE.DataType = DbType.Int32
				colvarFK_EncargoASE.MaxLength = 0
				colvarFK_EncargoASE.AutoIncrement = False
				colvarFK_EncargoASE.IsNullable = True
				colvarFK_EncargoASE.IsPrimaryKey = False
				colvarFK_EncargoASE.IsForeignKey = False
				colvarFK_EncargoASE.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarFK_EncargoASE)
				
				Dim colvarValorRetencao_bak As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorRetencao_bak.ColumnName = "ValorRetencao_bak"
				colvarValorRetencao_bak.DataType = DbType.Double
				colvarValorRetencao_bak.MaxLength = 0
				colvarValorRetencao_bak.AutoIncrement = False
				colvarValorRetencao_bak.IsNullable = True
				colvarValorRetencao_bak.IsPrimaryKey = False
				colvarValorRetencao_bak.IsForeignKey = False
				colvarValorRetencao_bak.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorRetencao_bak)
				
				Dim colvarValorRetencaoDiv As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorRetencaoDiv.ColumnName = "ValorRetencaoDiv"
				colvarValorRetencaoDiv.DataType = DbType.Double
				colvarValorRetencaoDiv.MaxLength = 0
				colvarValorRetencaoDiv.AutoIncrement = False
				colvarValorRetencaoDiv.IsNullable = True
				colvarValorRetencaoDiv.IsPrimaryKey = False
				colvarValorRetencaoDiv.IsForeignKey = False
				colvarValorRetencaoDiv.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorRetencaoDiv)
				
				' Setting BaseSchema before AddSchema makes the Schema property return this table
				' from now on instead of rebuilding it.
				BaseSchema = tblSchema
				' add this schema to the provider
				' so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoIRSTipoB",tblSchema)
			End If
		End Sub
		
		''' <summary>
		''' Returns a query bound to this table, building the schema first if nothing has yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("PK_EncargoIRSTipoB")> _
		Public Property PK_EncargoIRSTipoB() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_EncargoIRSTipoB)
			End Get
			Set(ByVal value As Integer)
				' Update sets this directly to pick which existing row its Save overwrites.
				SetColumnValue(Columns.PK_EncargoIRSTipoB, value)
			End Set
		End Property
		
		<XmlAttribute("FK_Encargo")> _
		Public Property FK_Encargo() As Integer
			Get
				' A null column hits Return Nothing, which for Integer is 0, so a stored null and
				' a stored 0 read the same; FK_EncargoHasValue tells them apart.
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Encargo) Is Nothing Then
					Return Nothing
				Else
					Return GetColumnValue(Of Integer)(Columns.FK_Encargo)
				End If
			End Get
			Set(ByVal value As Integer)
				' Writing any Integer, 0 included, makes the column non-null; set
				' FK_EncargoHasValue to False to store null.
				SetColumnValue(Columns.FK_Encargo, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_EncargoHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Encargo) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				' False writes null; True writes 0 only when the column is currently null, so an
				' existing value such as 42 is kept rather than reset.
				If Not value Then
					SetColumnValue(Columns.FK_Encargo, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Encargo) Is Nothing Then
					SetColumnValue(Columns.FK_Encargo, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("NIF")> _
		Public Property NIF() As String
			Get
				Return GetColumnValue(Of String)(Columns.NIF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIF, value)
			End Set
		End Property
		
		<XmlAttribute("ValorTributavel")> _
		Public Property ValorTributavel() As Double
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorTributavel) Is Nothing Then
					' Assigning Nothing to the property name inside its own getter sets the Double
					' return value to 0, so a null amount reads as 0; ValorTributavelHasValue
					' distinguishes the two cases.
					ValorTributavel = Nothing
				Else
					Return GetColumnValue(Of Double)(Columns.ValorTributavel)
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorTributavel, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorTributavelHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorTributavel) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				If Not value Then
					SetColumnValue(Columns.ValorTributavel, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorTributavel) Is Nothing Then
					SetColumnValue(Columns.ValorTributavel, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorRetencao")> _
		Public Property ValorRetencao() As Double
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencao) Is Nothing Then
					' Same pattern as ValorTributavel: a null withheld amount reads as 0.
					ValorRetencao = Nothing
				Else
					Return GetColumnValue(Of Double)(Columns.ValorRetencao)
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorRetencao, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorRetencaoHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencao) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				' Example: with ValorRetencao null, setting ValorRetencaoHasValue to True stores 0
				' and ValorRetencao still reads 0, but the column now holds 0 instead of null.
				If Not value Then
					SetColumnValue(Columns.ValorRetencao, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencao) Is Nothing Then
					SetColumnValue(Columns.ValorRetencao, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null date reads as the fixed sentinel built here rather than Nothing; the
				' CreatedOnHasValue setter writes the same sentinel, so both must stay in step.
				If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return GetColumnValue(Of DateTime)(Columns.CreatedOn)
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
					' Turning CreatedOnHasValue on from null stores the sentinel the CreatedOn
					' getter already returns, so the value read does not change, only its
					' nullness.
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
				' Same sentinel as CreatedOn for a null ModifiedOn.
				If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return GetColumnValue(Of DateTime)(Columns.ModifiedOn)
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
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
		
		<XmlAttribute("TipoRendimento")> _
		Public Property TipoRendimento() As String
			Get
				Return GetColumnValue(Of String)(Columns.TipoRendimento)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.TipoRendimento, value)
			End Set
		End Property
		
		<XmlAttribute("FK_EncargoASE")> _
		Public Property FK_EncargoASE() As Integer
			Get
				' Like FK_Encargo, a null reference reads as 0; check FK_EncargoASEHasValue first.
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_EncargoASE) Is Nothing Then
					Return Nothing
				Else
					Return GetColumnValue(Of Integer)(Columns.FK_EncargoASE)
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_EncargoASE, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_EncargoASEHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_EncargoASE) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				If Not value Then
					SetColumnValue(Columns.FK_EncargoASE, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_EncargoASE) Is Nothing Then
					SetColumnValue(Columns.FK_EncargoASE, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorRetencao_bak")> _
		Public Property ValorRetencao_bak() As Double
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencao_bak) Is Nothing Then
					' Same pattern as ValorTributavel: null reads as 0.
					ValorRetencao_bak = Nothing
				Else
					Return GetColumnValue(Of Double)(Columns.ValorRetencao_bak)
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorRetencao_bak, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorRetencao_bakHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencao_bak) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				If Not value Then
					SetColumnValue(Columns.ValorRetencao_bak, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencao_bak) Is Nothing Then
					SetColumnValue(Columns.ValorRetencao_bak, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorRetencaoDiv")> _
		Public Property ValorRetencaoDiv() As Double
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencaoDiv) Is Nothing Then
					' Same pattern as ValorTributavel: null reads as 0.
					ValorRetencaoDiv = Nothing
				Else
					Return GetColumnValue(Of Double)(Columns.ValorRetencaoDiv)
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorRetencaoDiv, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorRetencaoDivHasValue() As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencaoDiv) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal Value As Boolean)
				If Not value Then
					SetColumnValue(Columns.ValorRetencaoDiv, Nothing)
				ElseIf GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRetencaoDiv) Is Nothing Then
					SetColumnValue(Columns.ValorRetencaoDiv, 0)
				End If
			End Set
		End Property
		
		#End Region
		
		
		#Region "Shared Finders"
		
		
		#End Region		
		
		#Region "Shared Helpers"
		''' <summary>
		''' Every argument is non-nullable, so Insert cannot store null in the integer, double or
		''' date columns: passing 0 stores 0, and CreatedOn and ModifiedOn are written exactly as
		''' given.
		''' </summary>
		Public Shared Sub Insert(varFK_Encargo As Integer,varNIF As String,varValorTributavel As Double,varValorRetencao As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varTipoRendimento As String,varFK_EncargoASE As Integer,varValorRetencao_bak As Double,varValorRetencaoDiv As Double)
			' The parameterless constructor applies defaults and marks the item new, so Save
			' inserts; PK_EncargoIRSTipoB is left for the identity column.
			Dim item As M_EncargoIRSTipoB = New M_EncargoIRSTipoB()
			
			item.FK_Encargo = varFK_Encargo
			
			item.NIF = varNIF
			
			item.ValorTributavel = varValorTributavel
			
			item.ValorRetencao = varValorRetencao
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.TipoRendimento = varTipoRendimento
			
			item.FK_EncargoASE = varFK_EncargoASE
			
			item.ValorRetencao_bak = varValorRetencao_bak
			
			item.ValorRetencaoDiv = varValorRetencaoDiv
			
		
			' The user name handed to Save comes from the web request's user when a request
			' exists, otherwise from the thread principal, so the same helper serves page and
			' non-web callers.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Overwrites every column of the row without loading it first, so callers must pass
		''' current values for fields they do not mean to change; as in Insert, numeric and date
		''' arguments cannot carry null.
		''' </summary>
		Public Shared Sub Update(varPK_EncargoIRSTipoB As Integer,varFK_Encargo As Integer,varNIF As String,varValorTributavel As Double,varValorRetencao As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varTipoRendimento As String,varFK_EncargoASE As Integer,varValorRetencao_bak As Double,varValorRetencaoDiv As Double)
			Dim item As M_EncargoIRSTipoB = New M_EncargoIRSTipoB()
			
				item.PK_EncargoIRSTipoB = varPK_EncargoIRSTipoB
			
				item.FK_Encargo = varFK_Encargo
			
				item.NIF = varNIF
			
				item.ValorTributavel = varValorTributavel
			
				item.ValorRetencao = varValorRetencao
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.TipoRendimento = varTipoRendimento
			
				item.FK_EncargoASE = varFK_EncargoASE
			
				item.ValorRetencao_bak = varValorRetencao_bak
			
				item.ValorRetencaoDiv = varValorRetencaoDiv
			
			' The constructor marked this item new; clearing IsNew makes Save take the update path
			' for the row keyed by varPK_EncargoIRSTipoB instead of inserting another row.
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
		''' Positional lookup into the order set in GetTableSchema: index 0 is the first column
		''' added.
		''' </summary>
		Public Shared ReadOnly Property PK_EncargoIRSTipoBColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorTributavelColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorRetencaoColumn() As TableSchema.TableColumn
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
		
		Public Shared ReadOnly Property TipoRendimentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		''' <summary>
		''' Index 10 is FK_EncargoASE because it is the eleventh column added; adding a column
		''' before it in GetTableSchema would make this return a different column.
		''' </summary>
		Public Shared ReadOnly Property FK_EncargoASEColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorRetencao_bakColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorRetencaoDivColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		#End Region
	
		
		#Region "Columns Struct"
		''' <summary>
		''' Column names used as keys by every property and helper above; each must match the
		''' ColumnName set in GetTableSchema.
		''' </summary>
		Public Structure Columns
		    ''' <summary>
		    ''' A Visual Basic structure needs at least one instance member, which this field
		    ''' provides; it carries no data.
		    ''' </summary>
		    Dim x As Integer
			Public Shared PK_EncargoIRSTipoB As String = "PK_EncargoIRSTipoB"
			Public Shared FK_Encargo As String = "FK_Encargo"
			Public Shared NIF As String = "NIF"
			Public Shared ValorTributavel As String = "ValorTributavel"
			Public Shared ValorRetencao As String = "ValorRetencao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared TipoRendimento As String = "TipoRendimento"
			Public Shared FK_EncargoASE As String = "FK_EncargoASE"
			Public Shared ValorRetencao_bak As String = "ValorRetencao_bak"
			Public Shared ValorRetencaoDiv As String = "ValorRetencaoDiv"
		End Structure
		#End Region	
	End Class
End Namespace
