' Maps rows of dbo.M_ContaGerenciaDespCompReceita to objects through the SubSonic ActiveRecord
' base. The table's column layout is described in code once. It is then kept in BaseSchema and
' registered with the "SubSonicProviderContabilidade" provider. Every constructor, the Schema
' property and CreateQuery go through SetSQLProps first, so the schema exists before any defaults,
' load or query runs. Typed properties read and write values through
' GetColumnValue/SetColumnValue, keyed by the names in the Columns structure. Nullable columns are
' exposed as plain values with fallbacks, plus HasValue companions. The shared Insert and Update
' helpers build an instance and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' Controller class for dbo.M_ContaGerenciaDespCompReceita
	''' </summary>
	<System.Serializable()> _
	Public Class M_ContaGerenciaDespCompReceita
		Inherits ActiveRecord(Of M_ContaGerenciaDespCompReceita)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds an empty record. The schema is ensured first, then SetDefaults fills default
		''' values, and MarkNew flags the object so that a later Save is treated as an insert.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, passing False applies no defaults at all, so every
		''' column starts unset. Passing True calls ForceDefaults instead of SetDefaults.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
        
		''' <summary>
		''' Wraps SetDefaults so the constructors share one call site for default values.
		''' </summary>
		Private Sub InitSetDefaults()
		SetDefaults()
		End Sub
		
		''' <summary>
		''' Sets defaults and then loads the row whose primary key equals keyID. MarkNew is not
		''' called here, so the loaded record keeps whatever state LoadByKey gives it.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		 
		''' <summary>
		''' Sets defaults and then loads by an arbitrary column. Pass a name from the Columns
		''' structure so it matches the names registered in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared, so the schema is per class and not per instance. The IsSchemaInitialized guard
		''' in GetTableSchema makes repeated calls from each constructor cheap after the first.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first access when BaseSchema is still Nothing. Static callers such
		''' as CreateQuery and the typed column accessors can therefore be used before any instance
		''' exists.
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
        ''' Describes the table's thirteen columns and adds them in a fixed order. The typed column
        ''' properties below read Schema.Columns by position 0 to 12, so reordering or inserting a
        ''' column here shifts what each accessor returns.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            
            If Not IsSchemaInitialized Then
			'Schema declaration
			Dim schema As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaDespCompReceita", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            
            
            schema.Columns = New TableSchema.TableColumnCollection()
            
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKContaGerenciaDespCompReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKContaGerenciaDespCompReceita.ColumnName = "PK_ContaGerenciaDespCompReceita"
            colvarPKContaGerenciaDespCompReceita.DataType = DbType.Int32
			colvarPKContaGerenciaDespCompReceita.MaxLength = 0
			colvarPKContaGerenciaDespCompReceita.AutoIncrement = True
			colvarPKContaGerenciaDespCompReceita.IsNullable = False
			colvarPKContaGerenciaDespCompReceita.IsPrimaryKey = True
			colvarPKContaGerenciaDespCompReceita.IsForeignKey = False
			colvarPKContaGerenciaDespCompReceita.IsReadOnly = False
			schema.Columns.Add(colvarPKContaGerenciaDespCompReceita)
			
            ' Nullable Int32 that is not flagged as a foreign key in this schema. Its property
            ' maps a database NULL to 0.
            Dim colvarFKContaGerencia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKContaGerencia.ColumnName = "FK_ContaGerencia"
            colvarFKContaGerencia.DataType = DbType.Int32
			colvarFKContaGerencia.MaxLength = 0
			colvarFKContaGerencia.AutoIncrement = False
			colvarFKContaGerencia.IsNullable = True
			colvarFKContaGerencia.IsPrimaryKey = False
			colvarFKContaGerencia.IsForeignKey = False
			colvarFKContaGerencia.IsReadOnly = False
			schema.Columns.Add(colvarFKContaGerencia)
			
            ' AnsiString columns carry MaxLength, here 15 characters. Numeric and date columns use
            ' 0 because no length applies.
            Dim colvarTipoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoRegisto.ColumnName = "TipoRegisto"
            colvarTipoRegisto.DataType = DbType.AnsiString
			colvarTipoRegisto.MaxLength = 15
			colvarTipoRegisto.AutoIncrement = False
			colvarTipoRegisto.IsNullable = True
			colvarTipoRegisto.IsPrimaryKey = False
			colvarTipoRegisto.IsForeignKey = False
			colvarTipoRegisto.IsReadOnly = False
			schema.Columns.Add(colvarTipoRegisto)
			
            Dim colvarDescricaoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricaoRegisto.ColumnName = "DescricaoRegisto"
            colvarDescricaoRegisto.DataType = DbType.AnsiString
			colvarDescricaoRegisto.MaxLength = 255
			colvarDescricaoRegisto.AutoIncrement = False
			colvarDescricaoRegisto.IsNullable = True
			colvarDescricaoRegisto.IsPrimaryKey = False
			colvarDescricaoRegisto.IsForeignKey = False
			colvarDescricaoRegisto.IsReadOnly = False
			schema.Columns.Add(colvarDescricaoRegisto)
			
            ' ValorDebito, ValorCredito, ValorSaldo and SaldoAnoAnterior are all nullable Double
            ' columns, each exposed through a value property plus a HasValue flag.
            Dim colvarValorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorDebito.ColumnName = "ValorDebito"
            colvarValorDebito.DataType = DbType.Double
			colvarValorDebito.MaxLength = 0
			colvarValorDebito.AutoIncrement = False
			colvarValorDebito.IsNullable = True
			colvarValorDebito.IsPrimaryKey = False
			colvarValorDebito.IsForeignKey = False
			colvarValorDebito.IsReadOnly = False
			schema.Columns.Add(colvarValorDebito)
			
            Dim colvarValorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorCredito.ColumnName = "ValorCredito"
            colvarValorCredito.DataType = DbType.Double
			colvarValorCredito.MaxLength = 0
			colvarValorCredito.AutoIncrement = False
			colvarValorCredito.IsNullable = True
			colvarValorCredito.IsPrimaryKey = False
			colvarValorCredito.IsForeignKey = False
			colvarValorCredito.IsReadOnly = False
			schema.Columns.Add(colvarValorCredito)
			
            Dim colvarValorSaldo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorSaldo.ColumnName = "ValorSaldo"
            colvarValorSaldo.DataType = DbType.Double
			colvarValorSaldo.MaxLength = 0
			colvarValorSaldo.AutoIncrement = False
			colvarValorSaldo.IsNullable = True
			colvarValorSaldo.IsPrimaryKey = False
			colvarValorSaldo.IsForeignKey = False
			colvarValorSaldo.IsReadOnly = False
			schema.Columns.Add(colvarValorSaldo)
			
            ' CreatedOn/CreatedBy and ModifiedOn/ModifiedBy are ordinary nullable columns in this
            ' schema. Nothing here fills them automatically; Insert and Update copy them from
            ' their arguments.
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
			colvarCreatedBy.MaxLength = 50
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
			colvarModifiedBy.MaxLength = 50
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			schema.Columns.Add(colvarModifiedBy)
			
            Dim colvarSaldoAnoAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSaldoAnoAnterior.ColumnName = "SaldoAnoAnterior"
            colvarSaldoAnoAnterior.DataType = DbType.Double
			colvarSaldoAnoAnterior.MaxLength = 0
			colvarSaldoAnoAnterior.AutoIncrement = False
			colvarSaldoAnoAnterior.IsNullable = True
			colvarSaldoAnoAnterior.IsPrimaryKey = False
			colvarSaldoAnoAnterior.IsForeignKey = False
			colvarSaldoAnoAnterior.IsReadOnly = False
			schema.Columns.Add(colvarSaldoAnoAnterior)
			
            Dim colvarCodigoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoRegisto.ColumnName = "CodigoRegisto"
            colvarCodigoRegisto.DataType = DbType.AnsiString
			colvarCodigoRegisto.MaxLength = 100
			colvarCodigoRegisto.AutoIncrement = False
			colvarCodigoRegisto.IsNullable = True
			colvarCodigoRegisto.IsPrimaryKey = False
			colvarCodigoRegisto.IsForeignKey = False
			colvarCodigoRegisto.IsReadOnly = False
			schema.Columns.Add(colvarCodigoRegisto)
			
			' Publishing the finished schema through BaseSchema is what the Schema property checks
			' before rebuilding.
			BaseSchema = schema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaDespCompReceita",schema)
            End If
        End Sub
        
        ''' <summary>
        ''' Going through the Schema property guarantees the schema is built before the Query is
        ''' created.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
        
		#End Region
		
		#Region "Props"
		  
		<XmlAttribute("PK_ContaGerenciaDespCompReceita")> _
		Public Property PK_ContaGerenciaDespCompReceita() As Integer
			Get
				' Non-nullable key column, read directly as Integer without a null check.
				Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaDespCompReceita)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_ContaGerenciaDespCompReceita, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_ContaGerencia")> _
		Public Property FK_ContaGerencia() As Integer
			Get
				' A NULL column reads as 0, so a stored 0 and a NULL look the same here. Use
				' FK_ContaGerenciaHasValue to tell them apart.
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_ContaGerencia, value)
			End Set
		End Property
		
		''' <summary>
		''' Not serialized because of XmlIgnore. Reading it reports whether the column is non-NULL.
		''' Setting False stores NULL. Setting True stores 0 only when the column is currently NULL,
		''' so an existing value such as 42 is left untouched.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_ContaGerenciaHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia)
				If Not value then
					SetColumnValue(Columns.FK_ContaGerencia, Nothing)
				ElseIf value And currentValue Is Nothing Then
					SetColumnValue(Columns.FK_ContaGerencia, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("TipoRegisto")> _
		Public Property TipoRegisto() As String
			Get
				' String columns have no fallback and return Nothing when the database value is
				' NULL.
				Return GetColumnValue(Of String)(Columns.TipoRegisto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.TipoRegisto, value)
			End Set
		End Property
		  
		<XmlAttribute("DescricaoRegisto")> _
		Public Property DescricaoRegisto() As String
			Get
				Return GetColumnValue(Of String)(Columns.DescricaoRegisto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DescricaoRegisto, value)
			End Set
		End Property
		  
		<XmlAttribute("ValorDebito")> _
		Public Property ValorDebito() As Double
			Get
				' Same null-to-0 mapping as FK_ContaGerencia. A debit of 0.0 and a missing debit
				' both read as 0, so check ValorDebitoHasValue when the difference matters.
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorDebito, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a NULL column stores 0.0, which the ValorDebito getter then reports
		''' exactly as it reported the NULL; only this flag changes.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorDebitoHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim currentValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
				If Not value then
					SetColumnValue(Columns.ValorDebito, Nothing)
				ElseIf value And currentValue Is Nothing Then
					SetColumnValue(Columns.ValorDebito, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("ValorCredito")> _
		Public Property ValorCredito() As Double
			Get
				' NULL reads as 0, the same as ValorDebito.
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorCredito, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorCreditoHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim currentValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
				If Not value then
					SetColumnValue(Columns.ValorCredito, Nothing)
				ElseIf value And currentValue Is Nothing Then
					SetColumnValue(Columns.ValorCredito, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("ValorSaldo")> _
		Public Property ValorSaldo() As Double
			Get
				' NULL reads as 0. The value is stored as given; nothing here derives it from
				' ValorDebito or ValorCredito.
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorSaldo)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorSaldo, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorSaldoHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorSaldo) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim currentValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorSaldo)
				If Not value then
					SetColumnValue(Columns.ValorSaldo, Nothing)
				ElseIf value And currentValue Is Nothing Then
					SetColumnValue(Columns.ValorSaldo, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result As DateTime
				' NULL dates read as 1 January 1900 and not as DateTime.MinValue. Writing that
				' value back through the setter stores a real 1900-01-01 date rather than NULL.
				Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not columnValue.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = columnValue.Value
				End If	
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a NULL column stores the same 1900-01-01 value the getter uses
				' as a fallback, so the getter's result does not change, but the column stops
				' being NULL.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And currentValue Is Nothing Then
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
				Dim result As DateTime
				' Same 1900-01-01 fallback as CreatedOn.
				Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not columnValue.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = columnValue.Value
				End If	
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				' Mirrors CreatedOnHasValue: False clears the column, and True fills a NULL column
				' with 1900-01-01.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And currentValue Is Nothing Then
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
		  
		<XmlAttribute("SaldoAnoAnterior")> _
		Public Property SaldoAnoAnterior() As Double
			Get
				' NULL reads as 0, the same as the other Double columns.
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.SaldoAnoAnterior, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property SaldoAnoAnteriorHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior) IsNot Nothing
			End Get
			Set(ByVal value As Boolean)
				' Same pattern as the other HasValue setters: False clears the column, and True
				' fills a NULL column with 0.
				Dim currentValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior)
				If Not value then
					SetColumnValue(Columns.SaldoAnoAnterior, Nothing)
				ElseIf value And currentValue Is Nothing Then
					SetColumnValue(Columns.SaldoAnoAnterior, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CodigoRegisto")> _
		Public Property CodigoRegisto() As String
			Get
				' Up to 100 ANSI characters per the schema; NULL comes back as Nothing.
				Return GetColumnValue(Of String)(Columns.CodigoRegisto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CodigoRegisto, value)
			End Set
		End Property
		
		#End Region
		
		#Region "Shared Methods"			
			''' <summary>
			''' Creates a new record with defaults and copies every argument in. The key is left for
			''' the database to generate. The numeric and date parameters are not nullable, so this
			''' helper can never store NULL in those columns; 0 or a date is always written.
			''' </summary>
			Public Shared Sub Insert(varFK_ContaGerencia As Integer,varTipoRegisto As String,varDescricaoRegisto As String,varValorDebito As Double,varValorCredito As Double,varValorSaldo As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varSaldoAnoAnterior As Double,varCodigoRegisto As String)
				Dim item As New M_ContaGerenciaDespCompReceita()
				
				item.FK_ContaGerencia = varFK_ContaGerencia
				
				item.TipoRegisto = varTipoRegisto
				
				item.DescricaoRegisto = varDescricaoRegisto
				
				item.ValorDebito = varValorDebito
				
				item.ValorCredito = varValorCredito
				
				item.ValorSaldo = varValorSaldo
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.SaldoAnoAnterior = varSaldoAnoAnterior
				
				item.CodigoRegisto = varCodigoRegisto
				
			    ' The audit user name comes from the web request's user when an HttpContext
			    ' exists, and otherwise from the thread's principal, so the helper works both
			    ' inside and outside ASP.NET.
			    If System.Web.HttpContext.Current IsNot Nothing Then
			        item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			    Else
        			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        		End If
			End Sub
			
			''' <summary>
			''' Builds a fresh object instead of loading the row, assigns the key and every column
			''' from the arguments, and then marks it as not new. Values for columns the caller does
			''' not mean to change, such as CreatedOn and CreatedBy, must still be passed in.
			''' </summary>
			Public Shared Sub Update(varPK_ContaGerenciaDespCompReceita As Integer,varFK_ContaGerencia As Integer,varTipoRegisto As String,varDescricaoRegisto As String,varValorDebito As Double,varValorCredito As Double,varValorSaldo As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varSaldoAnoAnterior As Double,varCodigoRegisto As String)
				Dim item As New M_ContaGerenciaDespCompReceita()
				
					' The key identifies which row the save targets.
					item.PK_ContaGerenciaDespCompReceita = varPK_ContaGerenciaDespCompReceita
				
				item.FK_ContaGerencia = varFK_ContaGerencia
				
				item.TipoRegisto = varTipoRegisto
				
				item.DescricaoRegisto = varDescricaoRegisto
				
				item.ValorDebito = varValorDebito
				
				item.ValorCredito = varValorCredito
				
				item.ValorSaldo = varValorSaldo
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.SaldoAnoAnterior = varSaldoAnoAnterior
				
				item.CodigoRegisto = varCodigoRegisto
				
					' Clearing IsNew after the assignments makes Save treat the object as an
					' existing row and not insert a duplicate.
					item.IsNew = False
				
			    ' Picks the audit user name the same way Insert does.
			    If System.Web.HttpContext.Current IsNot Nothing Then
			        item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			    Else
        			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        		End If
			End Sub
		
        #End Region

		#Region "Typed Columns"
		
		Public Shared ReadOnly Property PK_ContaGerenciaDespCompReceitaColumn() As TableSchema.TableColumn
			Get
				' The index must match the order in which GetTableSchema adds columns: 0 is the
				' key, and 12 is CodigoRegisto.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ContaGerenciaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoRegistoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoRegistoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorSaldoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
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
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property SaldoAnoAnteriorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoRegistoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		#End Region

    	#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings used as keys by every property getter and setter. A VB
		''' Structure must declare at least one instance member, which is why x exists.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
			
			''' <summary>
			''' Each value must equal the ColumnName set in GetTableSchema, or lookups by that name
			''' will not match the schema column.
			''' </summary>
			Public Shared PK_ContaGerenciaDespCompReceita As String = "PK_ContaGerenciaDespCompReceita"
			Public Shared FK_ContaGerencia As String = "FK_ContaGerencia"
			Public Shared TipoRegisto As String = "TipoRegisto"
			Public Shared DescricaoRegisto As String = "DescricaoRegisto"
			Public Shared ValorDebito As String = "ValorDebito"
			Public Shared ValorCredito As String = "ValorCredito"
			Public Shared ValorSaldo As String = "ValorSaldo"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared SaldoAnoAnterior As String = "SaldoAnoAnterior"
			Public Shared CodigoRegisto As String = "CodigoRegisto"
		End Structure
		#End Region
  End Class
End Namespace
