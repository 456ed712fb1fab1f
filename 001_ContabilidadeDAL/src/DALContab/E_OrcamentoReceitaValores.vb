' Maps one table of budgeted revenue values to an active-record object through the SubSonic
' library: ten columns, namely an identity key, two nullable integer references, two text fields,
' a double amount and four audit columns. Every constructor first makes sure the table schema
' exists. That schema is built once and registered with the "SubSonicProviderContabilidade"
' provider, and the typed properties then read and write column values by the names held in the
' Columns structure. The typed column accessors find columns by position, so they depend on the
' order in which the schema adds them. The shared Insert and Update methods build a fresh instance
' and save it under the current user name. A collection class further down narrows an already
' loaded list in memory by equality conditions.
Imports System.Data.SqlClient
Imports SubSonic
Imports System.Xml.Serialization
Imports System.ComponentModel


Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the E_OrcamentoReceitaValores table.
	''' </summary>
    <Serializable()> _
	Public Class E_OrcamentoReceitaValores
        Inherits ActiveRecord(Of E_OrcamentoReceitaValores)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Prepares the schema before anything touches column values, applies the code-side
		''' defaults, and then marks the record new so that a later Save treats it as an insert.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			Me.InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the default constructor, this never calls InitSetDefaults. When
		''' useDatabaseDefaults is True only ForceDefaults runs. When it is False no defaults are
		''' applied at all, and the record is still marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
			MarkNew()
		End Sub
        
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by primary key after the defaults are set, so the loaded values
		''' overwrite the defaults. The record is not marked new here.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by any column name and value instead of the key. The column name should match an
		''' entry in Columns.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Called by every constructor and by the Schema getter. It costs little after the first
		''' call, because GetTableSchema only does work while IsSchemaInitialized is false.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
#End Region
		
#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first use when BaseSchema is still Nothing. CreateQuery and every
		''' typed column accessor go through this property, so they work without any instance having
		''' been constructed.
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
            ' This guard makes the column list below get built and registered once, rather than
            ' growing again on each construction.
            If (Not IsSchemaInitialized) Then
                'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("E_OrcamentoReceitaValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Starts from an empty column collection. Columns are added in a fixed sequence,
                ' and that sequence gives indexes 0 to 9 as used by the typed column properties
                ' near the end of the class.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKOrcamentoReceitaValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPKOrcamentoReceitaValor.ColumnName = "PK_OrcamentoReceitaValor"
				colvarPKOrcamentoReceitaValor.DataType = DbType.Int32
				colvarPKOrcamentoReceitaValor.MaxLength = 0
				' The identity column is generated by the database, so on insert the value set in
				' code is not the one that gets stored.
				colvarPKOrcamentoReceitaValor.AutoIncrement = True
				colvarPKOrcamentoReceitaValor.IsNullable = False
				colvarPKOrcamentoReceitaValor.IsPrimaryKey = True
				colvarPKOrcamentoReceitaValor.IsForeignKey = False
				colvarPKOrcamentoReceitaValor.IsReadOnly = False
				schema.Columns.Add(colvarPKOrcamentoReceitaValor)
				
                Dim colvarFKOrcamentoReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKOrcamentoReceita.ColumnName = "FK_OrcamentoReceita"
				colvarFKOrcamentoReceita.DataType = DbType.Int32
				colvarFKOrcamentoReceita.MaxLength = 0
				colvarFKOrcamentoReceita.AutoIncrement = False
				' This reference column is nullable and is not flagged as a foreign key, so the
				' schema records no link to another table.
				colvarFKOrcamentoReceita.IsNullable = True
				colvarFKOrcamentoReceita.IsPrimaryKey = False
				colvarFKOrcamentoReceita.IsForeignKey = False
				colvarFKOrcamentoReceita.IsReadOnly = False
				schema.Columns.Add(colvarFKOrcamentoReceita)
				
                Dim colvarFKReceitaEstado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKReceitaEstado.ColumnName = "FK_ReceitaEstado"
				colvarFKReceitaEstado.DataType = DbType.Int32
				colvarFKReceitaEstado.MaxLength = 0
				colvarFKReceitaEstado.AutoIncrement = False
				colvarFKReceitaEstado.IsNullable = True
				colvarFKReceitaEstado.IsPrimaryKey = False
				colvarFKReceitaEstado.IsForeignKey = False
				colvarFKReceitaEstado.IsReadOnly = False
				schema.Columns.Add(colvarFKReceitaEstado)
				
                Dim colvarRubrica As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarRubrica.ColumnName = "Rubrica"
				' AnsiString with MaxLength 50 describes a non-Unicode text column holding up to
				' 50 characters. Descricao below uses the same type with 255.
				colvarRubrica.DataType = DbType.AnsiString
				colvarRubrica.MaxLength = 50
				colvarRubrica.AutoIncrement = False
				colvarRubrica.IsNullable = True
				colvarRubrica.IsPrimaryKey = False
				colvarRubrica.IsForeignKey = False
				colvarRubrica.IsReadOnly = False
				schema.Columns.Add(colvarRubrica)
				
                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				schema.Columns.Add(colvarDescricao)
				
                Dim colvarValorOrcamentado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarValorOrcamentado.ColumnName = "ValorOrcamentado"
				' The amount is stored as DbType.Double, a binary floating-point type, so it is
				' not an exact decimal type.
				colvarValorOrcamentado.DataType = DbType.Double
				colvarValorOrcamentado.MaxLength = 0
				colvarValorOrcamentado.AutoIncrement = False
				colvarValorOrcamentado.IsNullable = True
				colvarValorOrcamentado.IsPrimaryKey = False
				colvarValorOrcamentado.IsForeignKey = False
				colvarValorOrcamentado.IsReadOnly = False
				schema.Columns.Add(colvarValorOrcamentado)
				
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
				
				' The schema is assigned to BaseSchema before it is registered with the provider.
				' Registering it under the table name lets provider-level queries find it by that
				' name.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_OrcamentoReceitaValores",schema)
            End If
		End Sub
		
#End Region
		
#Region "Query Accessor"
		Public Shared Function CreateQuery() As Query
			' Returns a query bound to this table's schema, and it builds that schema first if
			' needed.
			Return New Query(Schema)
		End Function
#End Region
		
#Region "Properties"
		
		<XmlAttribute("PK_OrcamentoReceitaValor")> _
		Public Property PK_OrcamentoReceitaValor() As Integer
			Get
				' Reads the key as a plain Integer. A new record that has not been saved yet has
				' no database-generated value in this column.
				Return GetColumnValue(Of Integer)(Columns.PK_OrcamentoReceitaValor)
			End Get
			Set
				SetColumnValue(Columns.PK_OrcamentoReceitaValor, Value)
			End Set
		End Property
		
		<XmlAttribute("FK_OrcamentoReceita")> _
		Public Property FK_OrcamentoReceita() As Integer
			Get
				' A NULL column reads as 0, so 0 cannot be told apart from NULL here.
				' FK_OrcamentoReceitaHasValue makes that distinction.
				Dim Value as Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceita)
				If Value Is Nothing Then
					Return 0
				Else
					Return Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_OrcamentoReceita, Value)
			End Set
		End Property
		
		''' <summary>
		''' Nullable property to hold a null value if needed, rather than a 1/1/1900 date.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_OrcamentoReceitaHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceita) Is Nothing Then
				    Return False
				Else
				    Return True
				End If
			End Get
			Set
				' Setting False always writes NULL. Setting True writes 0 only when the column is
				' currently NULL. For example, with a current value of 7, setting True leaves 7 in
				' place, while with NULL it becomes 0.
				Dim currentValue as Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceita)
				If Not value Then
					SetColumnValue(Columns.FK_OrcamentoReceita, Nothing)
				ElseIf value And currentValue is Nothing Then
					SetColumnValue(Columns.FK_OrcamentoReceita, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("FK_ReceitaEstado")> _
		Public Property FK_ReceitaEstado() As Integer
			Get
				' Follows the same rule as FK_OrcamentoReceita: NULL reads as 0, and
				' FK_ReceitaEstadoHasValue tells the two cases apart.
				Dim Value as Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaEstado)
				If Value Is Nothing Then
					Return 0
				Else
					Return Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_ReceitaEstado, Value)
			End Set
		End Property
		
		''' <summary>
		''' Nullable property to hold a null value if needed, rather than a 1/1/1900 date.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_ReceitaEstadoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_ReceitaEstado) Is Nothing Then
				    Return False
				Else
				    Return True
				End If
			End Get
			Set
				' Setting False clears the column to NULL. Setting True fills in 0 only when the
				' column is NULL and otherwise keeps the existing value.
				Dim currentValue as Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaEstado)
				If Not value Then
					SetColumnValue(Columns.FK_ReceitaEstado, Nothing)
				ElseIf value And currentValue is Nothing Then
					SetColumnValue(Columns.FK_ReceitaEstado, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Rubrica")> _
		Public Property Rubrica() As String
			Get
				Return GetColumnValue(Of String)(Columns.Rubrica)
			End Get
			Set
				SetColumnValue(Columns.Rubrica, Value)
			End Set
		End Property
		
		<XmlAttribute("Descricao")> _
		Public Property Descricao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Descricao)
			End Get
			Set
				SetColumnValue(Columns.Descricao, Value)
			End Set
		End Property
		
		<XmlAttribute("ValorOrcamentado")> _
		Public Property ValorOrcamentado() As Double
			Get
				' A NULL amount reads as 0.0, which looks like a real zero budget. Check
				' ValorOrcamentadoHasValue when that difference matters.
				Dim Value as Double? = GetColumnValue(Of Double?)(Columns.ValorOrcamentado)
				If Value Is Nothing Then
					Return 0
				Else
					Return Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorOrcamentado, Value)
			End Set
		End Property
		
		''' <summary>
		''' Nullable property to hold a null value if needed, rather than a 1/1/1900 date.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorOrcamentadoHasValue() As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.ValorOrcamentado) Is Nothing Then
				    Return False
				Else
				    Return True
				End If
			End Get
			Set
				' Setting True on a NULL amount stores 0.0, and setting False stores NULL. An
				' amount that already exists is never changed by setting True.
				Dim currentValue as Double? = GetColumnValue(Of Double?)(Columns.ValorOrcamentado)
				If Not value Then
					SetColumnValue(Columns.ValorOrcamentado, Nothing)
				ElseIf value And currentValue is Nothing Then
					SetColumnValue(Columns.ValorOrcamentado, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A NULL creation time reads as the fixed placeholder date built here, not as
				' DateTime.MinValue. Callers comparing against MinValue will therefore miss NULL
				' rows.
				Dim Value as DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Value Is Nothing Then
					Return new DateTime(1900, 1, 1)
				Else
					Return Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		
		''' <summary>
		''' Nullable property to hold a null value if needed, rather than a 1/1/1900 date.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
				    Return False
				Else
				    Return True
				End If
			End Get
			Set
				' Setting True on a NULL column writes the same placeholder date the getter
				' returns, so reading it back still looks like "no date", yet HasValue becomes
				' True.
				Dim currentValue as DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And currentValue is Nothing Then
					SetColumnValue(Columns.CreatedOn, new DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' Follows the same rule as CreatedOn: NULL reads as the fixed placeholder date.
				Dim Value as DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Value Is Nothing Then
					Return new DateTime(1900, 1, 1)
				Else
					Return Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		
		''' <summary>
		''' Nullable property to hold a null value if needed, rather than a 1/1/1900 date.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
				    Return False
				Else
				    Return True
				End If
			End Get
			Set
				' Setting False clears the column to NULL. Setting True fills in the placeholder
				' date only when the column is currently NULL.
				Dim currentValue as DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And currentValue is Nothing Then
					SetColumnValue(Columns.ModifiedOn, new DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		
#End Region
		
#Region "ObjectDataSource support"
		
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_OrcamentoReceita As Integer, ByVal varFK_ReceitaEstado As Integer, ByVal varRubrica As String, ByVal varDescricao As String, ByVal varValorOrcamentado As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' The default constructor marks the instance new, so the Save below inserts a row. The
			' key is left for the database to generate.
			Dim item As E_OrcamentoReceitaValores = New E_OrcamentoReceitaValores()
			item.FK_OrcamentoReceita = varFK_OrcamentoReceita
			item.FK_ReceitaEstado = varFK_ReceitaEstado
			item.Rubrica = varRubrica
			item.Descricao = varDescricao
			item.ValorOrcamentado = varValorOrcamentado
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			' Takes the user name from the web request when there is one and falls back to the
			' thread principal otherwise. That name is what Save receives as the user performing
			' the change.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_OrcamentoReceitaValor As Integer, ByVal varFK_OrcamentoReceita As Integer, ByVal varFK_ReceitaEstado As Integer, ByVal varRubrica As String, ByVal varDescricao As String, ByVal varValorOrcamentado As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			' Builds a fresh instance from the parameters instead of loading the row first. Every
			' column is overwritten, so callers must pass all values, including the audit fields.
			' Because the parameters are non-nullable, a column that was NULL is written as 0 or
			' as the given date.
			Dim item As E_OrcamentoReceitaValores = New E_OrcamentoReceitaValores()
			item.PK_OrcamentoReceitaValor = varPK_OrcamentoReceitaValor
			item.FK_OrcamentoReceita = varFK_OrcamentoReceita
			item.FK_ReceitaEstado = varFK_ReceitaEstado
			item.Rubrica = varRubrica
			item.Descricao = varDescricao
			item.ValorOrcamentado = varValorOrcamentado
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			' Clearing IsNew makes Save issue an update keyed on varPK_OrcamentoReceitaValor
			' instead of inserting a new row.
			item.IsNew = False
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
#End Region
		
#Region "Typed Columns"
		
		Public Shared ReadOnly Property PK_OrcamentoReceitaValorColumn() As TableSchema.TableColumn
			Get
				' Index 0 holds only because the key column was added first in GetTableSchema.
				' Reordering the Add calls there would shift every accessor below.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_OrcamentoReceitaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ReceitaEstadoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property RubricaColumn() As TableSchema.TableColumn
			Get
				' Index 3 is Rubrica by position in the Add sequence, not by name lookup.
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorOrcamentadoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				' Index 6 is CreatedOn, the first of the four audit columns, which fill indexes 6
				' to 9.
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
				Return Schema.Columns(9)
			End Get
		End Property
		
#End Region
		
#Region "Columns Struct"
		''' <summary>
		''' Holds the column names used by the property getters and setters and by LoadByParam
		''' callers. Each string must match the ColumnName given in GetTableSchema.
		''' </summary>
		Public Structure Columns
			 Dim x As Integer
			Public Shared PK_OrcamentoReceitaValor As String = "PK_OrcamentoReceitaValor"
			Public Shared FK_OrcamentoReceita As String = "FK_OrcamentoReceita"
			Public Shared FK_ReceitaEstado As String = "FK_ReceitaEstado"
			Public Shared Rubrica As String = "Rubrica"
			Public Shared Descricao As String = "Descricao"
			Public Shared ValorOrcamentado As String = "ValorOrcamentado"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		
		
#End Region
		
	End Class
	
End Namespace
Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the E_OrcamentoValores class.
	''' </summary>
    <Serializable()> _
	Public Class E_OrcamentoValoresCollection
        Inherits ActiveList(Of E_OrcamentoValores, E_OrcamentoValoresCollection)
	    
		''' <summary>
		''' Starts empty. Items come from whatever loading methods the collection offers, and Filter
		''' then narrows them in place.
		''' </summary>
		Public Sub New()
		End Sub
		
		''' <summary>
		''' Removes items from this same list rather than building a new one, and returns Me so
		''' calls can be chained.
		''' </summary>
		Public Function Filter() As E_OrcamentoValoresCollection
			Dim i As Integer
			Dim o As E_OrcamentoValores
			' Walks from the last index down to 0, so removing the current item never shifts the
			' positions still to be visited.
			For i = Me.Count - 1 To 0 Step -1
				o = Me(i)
				For Each w As SubSonic.Where In wheres
					Dim shouldRemove As Boolean = False
					' Looks up a public property whose name equals the condition's column name, so
					' a condition only matches when that name matches a property name exactly.
					Dim pi As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(o, Nothing)
						' Only Comparison.Equals removes anything. Conditions with any other
						' comparison keep every item.
						Select Case w.Comparison
							Case SubSonic.Comparison.Equals
								' Object.Equals also compares the boxed types. For example, a
								' property holding Integer 5 and a parameter holding Long 5 count
								' as different, so the item is removed.
								If Not Object.Equals(val, w.ParameterValue) Then
									shouldRemove = True
								End If
						End Select
					End If
					If shouldRemove Then
						' Once an item fails one condition it is removed and the remaining
						' conditions are skipped, so the same item is never removed twice.
						Me.Remove(o)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
		
	End Class
	
End Namespace
