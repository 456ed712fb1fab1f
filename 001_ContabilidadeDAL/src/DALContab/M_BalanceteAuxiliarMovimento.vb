Imports System
Imports SubSonic
Imports SubSonic.DataService
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Web
Imports System.Web.Caching
Namespace DALContab
	''' <summary>
    ''' This is an ActiveRecord class which wraps the M_BalanceteAuxiliarMovimento table.
	''' </summary>
	<Serializable> _
	Public Class M_BalanceteAuxiliarMovimento
		Inherits ActiveRecord(Of M_BalanceteAuxiliarMovimento)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema is built first so that setting defaults and later loading have a column list
		''' to work over. The record is then marked new so that Save inserts a row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			' InitSetDefaults calls the base SetDefaults, so the same default step runs here, in
			' the key constructor and in the column-value constructor.
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the
		''' parameterless constructor. Either way the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			' With True, ForceDefaults is used instead of the SetDefaults call made by the other
			' constructors; this is the only constructor in the class that calls it.
			If useDatabaseDefaults
				ForceDefaults()
			End If
			MarkNew()
		End Sub
        
		''' <summary>
		''' Only the parameterless, key and column-value constructors go through this wrapper; the
		''' Boolean constructor does not.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
        
		''' <summary>
		''' Loads an existing row by primary key. The record is not marked new here, unlike the two
		''' constructors above.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			' Defaults are set before the load, so for a row that is found the loaded values
			' replace them.
			LoadByKey(keyID)
		End Sub
		 
		''' <summary>
		''' Loads by one column's value instead of by key; passing a name from the Columns structure
		''' keeps it matching a ColumnName in the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared so that the Schema property can build the schema without an instance; each
		''' constructor calls it before touching any column.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region

		#Region ".Schema and Query Accessors"
		''' <summary>
		''' Builds the schema on first access, so CreateQuery and the typed column properties work
		''' before any instance has been constructed.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema is inherited from the ActiveRecord base and set near the end of
                ' GetTableSchema, so after the first build this test is False.
                If BaseSchema Is Nothing Then
                    SetSQLProps
                End If
                Return BaseSchema
            End Get
		End Property

		''' <summary>
		''' Adds the thirteen columns in a fixed order, assigns the finished table to BaseSchema and
		''' registers it with the SubSonicProviderContabilidade provider under the table name.
		''' </summary>
		Private Shared Sub GetTableSchema()
			' The schema is built only once; later calls skip straight past it.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_BalanceteAuxiliarMovimento", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' A fresh, empty collection; the Add calls below fill it so the key lands at
				' position 0 and NumeroRegisto at 12.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
                ' SchemaName lives on the AbstractTableSchema base, hence the cast; the table is
                ' placed in the dbo schema.
                CType(schemaTable, TableSchema.AbstractTableSchema).SchemaName = "dbo"			
				'columns
				
				Dim colvarPKBalanceteAuxiliarMovimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPKBalanceteAuxiliarMovimento.ColumnName = "PK_BalanceteAuxiliarMovimento"
				' Int32 key, read and written through the Integer property
				' PK_BalanceteAuxiliarMovimento.
				colvarPKBalanceteAuxiliarMovimento.DataType = DbType.Int32
				colvarPKBalanceteAuxiliarMovimento.MaxLength = 0
				' Identity column: the database assigns the key, so Insert never sets it and
				' Update must.
				colvarPKBalanceteAuxiliarMovimento.AutoIncrement = true
				' The key is the only column with IsNullable false; the twelve others allow NULL,
				' which is why each nullable non-string column has a HasValue property below.
				colvarPKBalanceteAuxiliarMovimento.IsNullable = false
				' The only column flagged as primary key, so it identifies the row for LoadByKey
				' and for the update path in Update.
				colvarPKBalanceteAuxiliarMovimento.IsPrimaryKey = true
				colvarPKBalanceteAuxiliarMovimento.IsForeignKey = false
				colvarPKBalanceteAuxiliarMovimento.IsReadOnly = false
				schemaTable.Columns.Add(colvarPKBalanceteAuxiliarMovimento)
				
				Dim colvarFKBalanceteAuxiliar As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKBalanceteAuxiliar.ColumnName = "FK_BalanceteAuxiliar"
				colvarFKBalanceteAuxiliar.DataType = DbType.Int32
				colvarFKBalanceteAuxiliar.MaxLength = 0
				colvarFKBalanceteAuxiliar.AutoIncrement = false
				colvarFKBalanceteAuxiliar.IsNullable = true
				colvarFKBalanceteAuxiliar.IsPrimaryKey = false
				' Despite the FK_ prefix, this column is not flagged as a foreign key here; the
				' schema treats it as a plain nullable integer.
				colvarFKBalanceteAuxiliar.IsForeignKey = false
				colvarFKBalanceteAuxiliar.IsReadOnly = false
				schemaTable.Columns.Add(colvarFKBalanceteAuxiliar)
				
				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = false
				colvarData.IsNullable = true
				colvarData.IsPrimaryKey = false
				colvarData.IsForeignKey = false
				colvarData.IsReadOnly = false
				schemaTable.Columns.Add(colvarData)
				
				Dim colvarMovimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarMovimento.ColumnName = "Movimento"
				' AnsiString is a non-Unicode string type; MaxLength 255 records the column's
				' width in characters.
				colvarMovimento.DataType = DbType.AnsiString
				colvarMovimento.MaxLength = 255
				colvarMovimento.AutoIncrement = false
				colvarMovimento.IsNullable = true
				colvarMovimento.IsPrimaryKey = false
				colvarMovimento.IsForeignKey = false
				colvarMovimento.IsReadOnly = false
				schemaTable.Columns.Add(colvarMovimento)
				
				Dim colvarRecebimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRecebimento.ColumnName = "Recebimento"
				' Recebimento, Pagamento and Saldo are Double, so amounts are binary floating
				' point: 0.1 plus 0.2 gives 0.30000000000000004 rather than exactly 0.3, and exact
				' equality tests on amounts can fail where decimal arithmetic would not.
				colvarRecebimento.DataType = DbType.Double
				colvarRecebimento.MaxLength = 0
				colvarRecebimento.AutoIncrement = false
				colvarRecebimento.IsNullable = true
				colvarRecebimento.IsPrimaryKey = false
				colvarRecebimento.IsForeignKey = false
				colvarRecebimento.IsReadOnly = false
				schemaTable.Columns.Add(colvarRecebimento)
				
				Dim colvarPagamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPagamento.ColumnName = "Pagamento"
				colvarPagamento.DataType = DbType.Double
				colvarPagamento.MaxLength = 0
				colvarPagamento.AutoIncrement = false
				colvarPagamento.IsNullable = true
				colvarPagamento.IsPrimaryKey = false
				colvarPagamento.IsForeignKey = false
				colvarPagamento.IsReadOnly = false
				schemaTable.Columns.Add(colvarPagamento)
				
				Dim colvarSaldo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarSaldo.ColumnName = "Saldo"
				' Saldo is stored like the other amounts; nothing in this class derives it from
				' Recebimento and Pagamento, so callers supply it.
				colvarSaldo.DataType = DbType.Double
				colvarSaldo.MaxLength = 0
				colvarSaldo.AutoIncrement = false
				colvarSaldo.IsNullable = true
				colvarSaldo.IsPrimaryKey = false
				colvarSaldo.IsForeignKey = false
				colvarSaldo.IsReadOnly = false
				schemaTable.Columns.Add(colvarSaldo)
				
				Dim colvarRegistoInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRegistoInicial.ColumnName = "RegistoInicial"
				' Boolean and nullable, so the column has three states: True, False and NULL.
				colvarRegistoInicial.DataType = DbType.Boolean
				colvarRegistoInicial.MaxLength = 0
				colvarRegistoInicial.AutoIncrement = false
				colvarRegistoInicial.IsNullable = true
				colvarRegistoInicial.IsPrimaryKey = false
				colvarRegistoInicial.IsForeignKey = false
				colvarRegistoInicial.IsReadOnly = false
				schemaTable.Columns.Add(colvarRegistoInicial)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				' CreatedOn and ModifiedOn are DateTime like Data, and like it may hold NULL.
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schemaTable.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				' CreatedBy and ModifiedBy are AnsiString columns of 50 characters, narrower than
				' Movimento's 255.
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarNumeroRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNumeroRegisto.ColumnName = "NumeroRegisto"
				' The last of the three Int32 columns, after the key and FK_BalanceteAuxiliar;
				' unlike the key it is nullable and not an identity.
				colvarNumeroRegisto.DataType = DbType.Int32
				colvarNumeroRegisto.MaxLength = 0
				colvarNumeroRegisto.AutoIncrement = false
				colvarNumeroRegisto.IsNullable = true
				colvarNumeroRegisto.IsPrimaryKey = false
				colvarNumeroRegisto.IsForeignKey = false
				colvarNumeroRegisto.IsReadOnly = false
				schemaTable.Columns.Add(colvarNumeroRegisto)
				
				' BaseSchema is assigned before registration, so the Schema property stops
				' rebuilding once this point has been reached.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_BalanceteAuxiliarMovimento",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Each call builds a new Query over this table, so conditions added to one query never
		''' appear in another.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' Each XmlAttribute name equals the column name, so when the record is XML-serialized each
		''' column becomes an attribute of that name.
		''' </summary>
		<XmlAttribute("PK_BalanceteAuxiliarMovimento")> _
		Public Property PK_BalanceteAuxiliarMovimento As Integer
			Get
				' Read as plain Integer with no NULL branch, because the key column cannot be
				' NULL; the other numeric properties ask for Integer? or Double? instead.
				Return GetColumnValue(Of Integer)(Columns.PK_BalanceteAuxiliarMovimento)
			End Get
			Set(ByVal value As Integer) 
				SetColumnValue(Columns.PK_BalanceteAuxiliarMovimento, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_BalanceteAuxiliar")> _
		Public Property FK_BalanceteAuxiliar As Integer
			Get
				' NULL reads back as 0, the same as a stored 0. Check FK_BalanceteAuxiliarHasValue
				' when the difference matters.
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_BalanceteAuxiliar)
				If temp.HasValue
					' Return converts the Integer? back to Integer; this branch runs only when a
					' value is present, so no NULL reaches the conversion.
					Return temp
                else
                    Return 0
                end if
			End Get
			Set(ByVal value As Integer) 
				' The setter always stores a number; to store NULL, set
				' FK_BalanceteAuxiliarHasValue to False instead.
				SetColumnValue(Columns.FK_BalanceteAuxiliar, value)
			End Set
		End Property
		''' <summary>
		''' XmlIgnore keeps this flag out of serialized XML; only the column values are written as
		''' attributes.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_BalanceteAuxiliarHasValue As Boolean
			Get
				' Reads the nullable value directly: a stored 0 gives True, NULL gives False,
				' which the FK_BalanceteAuxiliar getter cannot show.
				Return GetColumnValue(Of Integer?)(Columns.FK_BalanceteAuxiliar).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as Integer?  = GetColumnValue(Of Integer?)(Columns.FK_BalanceteAuxiliar)
				' False stores NULL. True writes 0 only when the column is currently NULL and
				' leaves an existing value untouched: 7 stays 7, NULL becomes 0.
				If hasValue = False 
					SetColumnValue(Columns.FK_BalanceteAuxiliar,nothing)
                elseif hasValue and temp.HasValue = False 
                     SetColumnValue(Columns.FK_BalanceteAuxiliar,0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("Data")> _
		Public Property Data As DateTime
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
				If temp.HasValue
					Return temp
                else
                    ' NULL is reported as 1 January 1900, not DateTime.MinValue. Test DataHasValue
                    ' rather than comparing against this date.
                    Return New DateTime(1900,1,1)
                end if
			End Get
			Set(ByVal value As DateTime) 
				' Like every non-string setter here, this always stores a real value; the only way
				' back to NULL is DataHasValue = False.
				SetColumnValue(Columns.Data, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property DataHasValue As Boolean
			Get
				' True for any stored date, including a stored 1900-01-01; False only for NULL.
				Return GetColumnValue(Of DateTime?)(Columns.Data).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				' The current value is read first so that True can leave an existing date alone;
				' only a NULL is replaced.
				Dim temp as DateTime?  = GetColumnValue(Of DateTime?)(Columns.Data)
				If hasValue = False 
					SetColumnValue(Columns.Data,nothing)
                elseif hasValue and temp.HasValue = False 
                     ' Setting True on a NULL date stores the same 1900-01-01 value the getter
                     ' reports, so the row then really holds that date.
                     SetColumnValue(Columns.Data,New DateTime(1900,1,1))
                End If
			End Set
		End Property
		  
		<XmlAttribute("Movimento")> _
		Public Property Movimento As String
			Get
				' String columns have no placeholder and no HasValue companion: whatever
				' GetColumnValue returns for the column is passed through as is. Movimento,
				' CreatedBy and ModifiedBy all behave this way.
				Return GetColumnValue(Of String)(Columns.Movimento)
			End Get
			Set(ByVal value As String) 
				SetColumnValue(Columns.Movimento, value)
			End Set
		End Property
		  
		<XmlAttribute("Recebimento")> _
		Public Property Recebimento As Double
			Get
				' NULL reads as 0 here, as it does for Pagamento and Saldo. Use the matching
				' HasValue property to tell an empty amount from a zero one.
				Dim temp As Double? = GetColumnValue(Of Double?)(Columns.Recebimento)
				If temp.HasValue
					Return temp
                else
                    Return 0
                end if
			End Get
			Set(ByVal value As Double) 
				SetColumnValue(Columns.Recebimento, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property RecebimentoHasValue As Boolean
			Get
				Return GetColumnValue(Of Double?)(Columns.Recebimento).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as Double?  = GetColumnValue(Of Double?)(Columns.Recebimento)
				If hasValue = False 
					SetColumnValue(Columns.Recebimento,nothing)
                elseif hasValue and temp.HasValue = False 
                     ' On NULL this stores 0, which the getter was already reporting, so the
                     ' visible amount stays 0 but the column is no longer NULL.
                     SetColumnValue(Columns.Recebimento,0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("Pagamento")> _
		Public Property Pagamento As Double
			Get
				Dim temp As Double? = GetColumnValue(Of Double?)(Columns.Pagamento)
				If temp.HasValue
					Return temp
                else
                    Return 0
                end if
			End Get
			Set(ByVal value As Double) 
				SetColumnValue(Columns.Pagamento, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property PagamentoHasValue As Boolean
			Get
				' Reads the raw nullable value: a stored 12.5 or 0 gives True, NULL gives False.
				Return GetColumnValue(Of Double?)(Columns.Pagamento).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as Double?  = GetColumnValue(Of Double?)(Columns.Pagamento)
				If hasValue = False 
					' Clearing Pagamento to NULL leaves Recebimento and Saldo untouched; each
					' amount has its own flag.
					SetColumnValue(Columns.Pagamento,nothing)
                elseif hasValue and temp.HasValue = False 
                     SetColumnValue(Columns.Pagamento,0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("Saldo")> _
		Public Property Saldo As Double
			Get
				Dim temp As Double? = GetColumnValue(Of Double?)(Columns.Saldo)
				If temp.HasValue
					Return temp
                else
                    Return 0
                end if
			End Get
			Set(ByVal value As Double) 
				SetColumnValue(Columns.Saldo, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property SaldoHasValue As Boolean
			Get
				Return GetColumnValue(Of Double?)(Columns.Saldo).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as Double?  = GetColumnValue(Of Double?)(Columns.Saldo)
				If hasValue = False 
					SetColumnValue(Columns.Saldo,nothing)
                elseif hasValue and temp.HasValue = False 
                     SetColumnValue(Columns.Saldo,0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("RegistoInicial")> _
		Public Property RegistoInicial As Boolean
			Get
				' NULL reads as False, so an unset RegistoInicial looks the same as an explicit
				' False unless RegistoInicialHasValue is checked.
				Dim temp As Boolean? = GetColumnValue(Of Boolean?)(Columns.RegistoInicial)
				If temp.HasValue
					Return temp
                else
                    Return False
                end if
			End Get
			Set(ByVal value As Boolean) 
				SetColumnValue(Columns.RegistoInicial, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property RegistoInicialHasValue As Boolean
			Get
				' Gives the third state: False here means NULL, while RegistoInicial itself can
				' only show True or False.
				Return GetColumnValue(Of Boolean?)(Columns.RegistoInicial).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as Boolean?  = GetColumnValue(Of Boolean?)(Columns.RegistoInicial)
				If hasValue = False 
					SetColumnValue(Columns.RegistoInicial,nothing)
                elseif hasValue and temp.HasValue = False 
                     ' On NULL this stores False, the value the getter already reported, so
                     ' reading RegistoInicial gives the same result before and after.
                     SetColumnValue(Columns.RegistoInicial,false)
                End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' NULL gives the same 1900-01-01 result as Data. The same applies to ModifiedOn.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If temp.HasValue
					Return temp
                else
                    Return New DateTime(1900,1,1)
                end if
			End Get
			Set(ByVal value As DateTime) 
				' Stores the given date as is; a caller passing 1900-01-01 stores a value that
				' reads back the same as NULL.
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as DateTime?  = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If hasValue = False 
					' Clearing CreatedOn to NULL; on the next read CreatedOn returns 1900-01-01
					' again.
					SetColumnValue(Columns.CreatedOn,nothing)
                elseif hasValue and temp.HasValue = False 
                     SetColumnValue(Columns.CreatedOn,New DateTime(1900,1,1))
                End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' Same pass-through as Movimento: no placeholder for NULL and no HasValue
				' property.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String) 
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If temp.HasValue
					Return temp
                else
                    Return New DateTime(1900,1,1)
                end if
			End Get
			Set(ByVal value As DateTime) 
				' Stores the date exactly as passed; this property neither checks it against
				' CreatedOn nor fills it in itself.
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				' True for any stored modification date, False only when ModifiedOn is NULL.
				Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as DateTime?  = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If hasValue = False 
					SetColumnValue(Columns.ModifiedOn,nothing)
                elseif hasValue and temp.HasValue = False 
                     SetColumnValue(Columns.ModifiedOn,New DateTime(1900,1,1))
                End If
			End Set
		End Property
		  
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String) 
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("NumeroRegisto")> _
		Public Property NumeroRegisto As Integer
			Get
				' NULL and 0 both read as 0 here; NumeroRegistoHasValue tells them apart.
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroRegisto)
				If temp.HasValue
					Return temp
                else
                    Return 0
                end if
			End Get
			Set(ByVal value As Integer) 
				SetColumnValue(Columns.NumeroRegisto, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property NumeroRegistoHasValue As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.NumeroRegisto).HasValue
			End Get
			Set(ByVal hasValue As Boolean)
				Dim temp as Integer?  = GetColumnValue(Of Integer?)(Columns.NumeroRegisto)
				If hasValue = False 
					SetColumnValue(Columns.NumeroRegisto,nothing)
                elseif hasValue and temp.HasValue = False 
                     ' Setting True on NULL stores 0: for example NULL becomes 0, while a stored 5
                     ' stays 5.
                     SetColumnValue(Columns.NumeroRegisto,0)
                End If
			End Set
		End Property
		
		#End Region
		
		#Region "Deep Save"
		
		#End Region
		
		#Region "Methods"
		
 ''' <summary>
 ''' Every argument is written, so through this method the numeric, date and boolean columns always
 ''' receive a value: passing 0 stores 0, not NULL. The key is left to the database.
 ''' </summary>
 Public Shared Sub Insert(varFK_BalanceteAuxiliar As Integer,varData As DateTime,varMovimento As String,varRecebimento As Double,varPagamento As Double,varSaldo As Double,varRegistoInicial As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varNumeroRegisto As Integer)
	' Each assignment below replaces whatever default the constructor set, so the inserted row
	' holds exactly the arguments, apart from the key.
	Dim item As New M_BalanceteAuxiliarMovimento()
	
	item.FK_BalanceteAuxiliar = varFK_BalanceteAuxiliar
	
	' A Data of 1900-01-01 is stored as a real date; on reading back it looks like NULL unless
	' DataHasValue is checked.
	item.Data = varData
	
	item.Movimento = varMovimento
	
	item.Recebimento = varRecebimento
	
	item.Pagamento = varPagamento
	
	item.Saldo = varSaldo
	
	item.RegistoInicial = varRegistoInicial
	
	item.CreatedOn = varCreatedOn
	
	item.CreatedBy = varCreatedBy
	
	item.ModifiedOn = varModifiedOn
	
	item.ModifiedBy = varModifiedBy
	
	item.NumeroRegisto = varNumeroRegisto
	
	' Outside an ASP.NET request HttpContext.Current is Nothing, so the user name passed to Save
	' comes from the thread principal instead.
	If HttpContext.Current IsNot Nothing Then
		' The identity name of the request's user is passed to the base Save as its user-name
		' argument.
		item.Save(System.Web.HttpContext.Current.User.Identity.Name)
	Else
		' Thread.CurrentPrincipal belongs to the calling thread, so outside a web request the name
		' depends on how the host set that principal.
		item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
	End If
End Sub

 ''' <summary>
 ''' Builds a fresh record instead of loading the row, so every column is overwritten with the
 ''' arguments, including CreatedOn and CreatedBy. Pass the stored audit values to keep them.
 ''' </summary>
 Public Shared Sub Update(varPK_BalanceteAuxiliarMovimento As Integer,varFK_BalanceteAuxiliar As Integer,varData As DateTime,varMovimento As String,varRecebimento As Double,varPagamento As Double,varSaldo As Double,varRegistoInicial As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varNumeroRegisto As Integer)
	' Each column below is assigned, so none of the constructor's defaults survive into the
	' update.
	Dim item As New M_BalanceteAuxiliarMovimento()
	
		' The key is what ties this record to a stored row: passing 42 makes Save target the row
		' whose PK_BalanceteAuxiliarMovimento is 42.
		item.PK_BalanceteAuxiliarMovimento = varPK_BalanceteAuxiliarMovimento
	
		item.FK_BalanceteAuxiliar = varFK_BalanceteAuxiliar
	
		item.Data = varData
	
		item.Movimento = varMovimento
	
		item.Recebimento = varRecebimento
	
		item.Pagamento = varPagamento
	
		item.Saldo = varSaldo
	
		item.RegistoInicial = varRegistoInicial
	
		item.CreatedOn = varCreatedOn
	
		item.CreatedBy = varCreatedBy
	
		item.ModifiedOn = varModifiedOn
	
		item.ModifiedBy = varModifiedBy
	
		' As in Insert, numeric, date and boolean arguments are always stored as values, so this
		' method cannot set any of those columns back to NULL.
		item.NumeroRegisto = varNumeroRegisto
	
	' The constructor marked the record new. Clearing the flag makes Save update the row
	' identified by varPK_BalanceteAuxiliarMovimento instead of inserting a second row.
	item.IsNew = false
	' Same user-name source as Insert: the request user inside ASP.NET, the thread principal
	' otherwise.
	If HttpContext.Current IsNot Nothing Then
		item.Save(System.Web.HttpContext.Current.User.Identity.Name)
	Else
		item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
	End If
End Sub
	
		#End Region
    	
		#Region "Typed Columns"
		
        
        ''' <summary>
        ''' The index matches the order in which GetTableSchema adds the columns. The same holds for
        ''' every property below.
        ''' </summary>
        Public Shared ReadOnly Property PK_BalanceteAuxiliarMovimentoColumn As TableSchema.TableColumn
            Get
                ' Looked up by position, not by name: moving an Add call in GetTableSchema would
                ' make this property return a different column.
                Return Schema.Columns(0)
            End Get
        End Property
        
        
        
        ''' <summary>
        ''' Position 1; FK_BalanceteAuxiliar is the second Add call, right after the key.
        ''' </summary>
        Public Shared ReadOnly Property FK_BalanceteAuxiliarColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property DataColumn As TableSchema.TableColumn
            Get
                ' Position 2 is the Data column, a nullable DateTime.
                Return Schema.Columns(2)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property MovimentoColumn As TableSchema.TableColumn
            Get
                ' Position 3, the 255-character Movimento text column.
                Return Schema.Columns(3)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property RecebimentoColumn As TableSchema.TableColumn
            Get
                ' Positions 4 to 6 hold the three Double amounts in the order Recebimento,
                ' Pagamento, Saldo.
                Return Schema.Columns(4)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property PagamentoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property SaldoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property RegistoInicialColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        
        
        
        ''' <summary>
        ''' Positions 8 to 11 are the audit columns, alternating date and user name: CreatedOn,
        ''' CreatedBy, ModifiedOn, ModifiedBy.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property
        
        
        
        ''' <summary>
        ''' Index 12 is the last column added; a new column appended in GetTableSchema would take
        ''' index 13.
        ''' </summary>
        Public Shared ReadOnly Property NumeroRegistoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property
        
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Each string must equal the ColumnName given in GetTableSchema, since the properties read
		''' and write values by these names.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' An instance field, unlike the names below; the names are Shared, so code reads them
			 ''' as Columns.Data without creating a Columns value.
			 ''' </summary>
			 Public x As Integer
			 ''' <summary>
			 ''' These are Shared fields, not constants or ReadOnly, so assigning a new string to
			 ''' one changes the column that every property using it reads and writes.
			 ''' </summary>
			 Public Shared PK_BalanceteAuxiliarMovimento As String = "PK_BalanceteAuxiliarMovimento"
			 Public Shared FK_BalanceteAuxiliar As String = "FK_BalanceteAuxiliar"
			 Public Shared Data As String = "Data"
			 Public Shared Movimento As String = "Movimento"
			 Public Shared Recebimento As String = "Recebimento"
			 Public Shared Pagamento As String = "Pagamento"
			 Public Shared Saldo As String = "Saldo"
			 Public Shared RegistoInicial As String = "RegistoInicial"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 Public Shared NumeroRegisto As String = "NumeroRegisto"
			
		End Structure
		
		#End Region
		
    End Class
End Namespace
