' Maps one row of the dbo.M_NotasReceitaCentroCustos table onto a SubSonic ActiveRecord, with two
' integer keys, a percentage, an assigned value and created, modified and deleted audit columns.
' The table schema is built once, stored in the shared BaseSchema and registered with the
' SubSonicProviderContabilidade provider. Every constructor, the Schema property and CreateQuery
' go through that build before any column is touched. Typed properties read and write columns
' through the names in the Columns structure and report NULL as 0 or as 1 January 1900; paired
' HasValue flags expose the real NULL state. Shared Insert and Update fill a fresh instance from
' plain arguments and save it under the current user's name, and the column accessors return
' schema columns by position.
Imports System
Imports InovarDal
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the M_NotasReceitaCentroCustos table.
	''' </summary>
	<Serializable> _
	Public Class M_NotasReceitaCentroCustos
		Inherits ActiveRecord(Of M_NotasReceitaCentroCustos)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates an unsaved row. The schema is ensured first so that setting defaults and later
		''' column access have a table definition to work from. MarkNew makes a later Save insert
		''' rather than update.
		''' </summary>
		Public Sub New()
		SetSQLProps()
		InitSetDefaults()
		MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, passing False applies no defaults at all, because
		''' InitSetDefaults is not called. Passing True applies ForceDefaults instead. Both paths
		''' still mark the instance as new.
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
		''' Defaults are applied first, then LoadByKey reads the row whose primary key matches keyID
		''' into this instance. The schema must exist before the load can map columns.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Works like the key constructor but selects by a column name and value. Names from the
		''' Columns structure are the ones GetTableSchema registers.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' The schema is shared per type, not per instance. Repeated calls are cheap because
		''' GetTableSchema returns at once after the first build.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		''' <summary>
		''' Builds the schema on first access, so shared members such as CreateQuery and the column
		''' accessors work even before any instance has been created.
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
			' Guards the one-time build. Once the schema is assigned and registered, later calls
			' do nothing.
			If Not IsSchemaInitialized Then
			'Schema declaration
			Dim schema As TableSchema.Table = New TableSchema.Table("M_NotasReceitaCentroCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			schema.Columns = New TableSchema.TableColumnCollection()
			schema.SchemaName = "dbo"
			'columns
			
			Dim colvarPKNotasReceitaCentroCustos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			' This is the identity column: AutoIncrement means the database assigns the value, so
			' Insert never sets it and Update uses it to find the row.
			colvarPKNotasReceitaCentroCustos.ColumnName = "PK_NotasReceitaCentroCustos"
			colvarPKNotasReceitaCentroCustos.DataType = DbType.Int32
			colvarPKNotasReceitaCentroCustos.MaxLength = 0
			colvarPKNotasReceitaCentroCustos.AutoIncrement = True
			colvarPKNotasReceitaCentroCustos.IsNullable = False
			colvarPKNotasReceitaCentroCustos.IsPrimaryKey = True
			colvarPKNotasReceitaCentroCustos.IsForeignKey = False
			colvarPKNotasReceitaCentroCustos.IsReadOnly = False
			schema.Columns.Add(colvarPKNotasReceitaCentroCustos)
			
			Dim colvarFKGuiaReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			' This column is a nullable Int32. IsForeignKey is False here, so this schema declares
			' no relationship for it.
			colvarFKGuiaReceita.ColumnName = "FK_GuiaReceita"
			colvarFKGuiaReceita.DataType = DbType.Int32
			colvarFKGuiaReceita.MaxLength = 0
			colvarFKGuiaReceita.AutoIncrement = False
			colvarFKGuiaReceita.IsNullable = True
			colvarFKGuiaReceita.IsPrimaryKey = False
			colvarFKGuiaReceita.IsForeignKey = False
			colvarFKGuiaReceita.IsReadOnly = False
			schema.Columns.Add(colvarFKGuiaReceita)
			
			Dim colvarFKCentroCustos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarFKCentroCustos.ColumnName = "FK_CentroCustos"
			colvarFKCentroCustos.DataType = DbType.Int32
			colvarFKCentroCustos.MaxLength = 0
			colvarFKCentroCustos.AutoIncrement = False
			colvarFKCentroCustos.IsNullable = True
			colvarFKCentroCustos.IsPrimaryKey = False
			colvarFKCentroCustos.IsForeignKey = False
			colvarFKCentroCustos.IsReadOnly = False
			schema.Columns.Add(colvarFKCentroCustos)
			
			Dim colvarPercentagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarPercentagem.ColumnName = "Percentagem"
			' Percentagem and ValorAtribuido are nullable Double columns, which the properties
			' below expose as plain Double with HasValue companions.
			colvarPercentagem.DataType = DbType.Double
			colvarPercentagem.MaxLength = 0
			colvarPercentagem.AutoIncrement = False
			colvarPercentagem.IsNullable = True
			colvarPercentagem.IsPrimaryKey = False
			colvarPercentagem.IsForeignKey = False
			colvarPercentagem.IsReadOnly = False
			schema.Columns.Add(colvarPercentagem)
			
			Dim colvarValorAtribuido As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarValorAtribuido.ColumnName = "ValorAtribuido"
			colvarValorAtribuido.DataType = DbType.Double
			colvarValorAtribuido.MaxLength = 0
			colvarValorAtribuido.AutoIncrement = False
			colvarValorAtribuido.IsNullable = True
			colvarValorAtribuido.IsPrimaryKey = False
			colvarValorAtribuido.IsForeignKey = False
			colvarValorAtribuido.IsReadOnly = False
			schema.Columns.Add(colvarValorAtribuido)
			
			' Six audit columns follow. The three DateTime columns are nullable, and the three
			' AnsiString columns are limited to 250 characters.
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
			colvarCreatedBy.MaxLength = 250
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
			colvarModifiedBy.MaxLength = 250
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			schema.Columns.Add(colvarModifiedBy)
			
			Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarDeletedOn.ColumnName = "DeletedOn"
			colvarDeletedOn.DataType = DbType.DateTime
			colvarDeletedOn.MaxLength = 0
			colvarDeletedOn.AutoIncrement = False
			colvarDeletedOn.IsNullable = True
			colvarDeletedOn.IsPrimaryKey = False
			colvarDeletedOn.IsForeignKey = False
			colvarDeletedOn.IsReadOnly = False
			schema.Columns.Add(colvarDeletedOn)
			
			Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarDeletedBy.ColumnName = "DeletedBy"
			colvarDeletedBy.DataType = DbType.AnsiString
			colvarDeletedBy.MaxLength = 250
			colvarDeletedBy.AutoIncrement = False
			colvarDeletedBy.IsNullable = True
			colvarDeletedBy.IsPrimaryKey = False
			colvarDeletedBy.IsForeignKey = False
			colvarDeletedBy.IsReadOnly = False
			schema.Columns.Add(colvarDeletedBy)
			
			' BaseSchema is what the Schema property returns and what the positional column
			' accessors index into. Registering it with the provider lets queries find the table
			' by name.
			BaseSchema = schema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_NotasReceitaCentroCustos",schema)
			End If
		End Sub
		
		
#End Region		
		
#Region "Query Accessor"
		''' <summary>
		''' Reading Schema here guarantees the table definition exists before the Query is built
		''' over it.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region
		
#Region "Props"
		
		''' <summary>
		''' Serialized as an XML attribute. The HasValue companions are marked XmlIgnore, so only
		''' the plain values appear in XML.
		''' </summary>
		<XmlAttribute("PK_NotasReceitaCentroCustos")> _
		Public Property PK_NotasReceitaCentroCustos As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_NotasReceitaCentroCustos)
			End Get
			Set
				SetColumnValue(Columns.PK_NotasReceitaCentroCustos, value)
			End Set
		End Property
		
		<XmlAttribute("FK_GuiaReceita")> _
		Public Property FK_GuiaReceita As Integer
			Get
				' NULL is reported as 0, so a stored 0 and a missing value look the same here. Use
				' FK_GuiaReceitaHasValue to tell them apart.
				Dim curValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita)
				If Not curValue.HasValue Then
					Return 0
				Else
					Return curValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_GuiaReceita, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_GuiaReceitaHasValue As Boolean
			Get
				' True only when the column holds a value rather than NULL.
				Return If(GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita)
				' Setting False clears the column to NULL. Setting True on a NULL column stores 0,
				' and setting True on a column that already has a value leaves it alone. For
				' example, NULL set True becomes 0 with HasValue True, while 17 set True stays 17.
				If value = False Then
					SetColumnValue(Columns.FK_GuiaReceita, Nothing)
				ElseIf value And curValue Is Nothing Then
					SetColumnValue(Columns.FK_GuiaReceita, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("FK_CentroCustos")> _
		Public Property FK_CentroCustos As Integer
			Get
				' Uses the same NULL-to-0 reading as FK_GuiaReceita, so FK_CentroCustosHasValue is
				' the only way to see a missing cost centre.
				Dim curValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
				If Not curValue.HasValue Then
					Return 0
				Else
					Return curValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_CentroCustos, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_CentroCustosHasValue As Boolean
			Get
				Return If(GetColumnValue(Of Integer?)(Columns.FK_CentroCustos) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
				If value = False Then
					SetColumnValue(Columns.FK_CentroCustos, Nothing)
				ElseIf value And curValue Is Nothing Then
					SetColumnValue(Columns.FK_CentroCustos, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Percentagem")> _
		Public Property Percentagem As Double
			Get
				' NULL reads as 0.0. Nothing here limits the value to a range.
				Dim curValue As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
				If Not curValue.HasValue Then
					Return 0
				Else
					Return curValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Percentagem, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property PercentagemHasValue As Boolean
			Get
				Return If(GetColumnValue(Of Double?)(Columns.Percentagem) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
				If value = False Then
					SetColumnValue(Columns.Percentagem, Nothing)
				ElseIf value And curValue Is Nothing Then
					' Turning the flag on over a NULL stores 0.0, which then reads the same as a
					' real zero percentage.
					SetColumnValue(Columns.Percentagem, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorAtribuido")> _
		Public Property ValorAtribuido As Double
			Get
				' NULL reads as 0.0, so an unassigned value and an assigned zero look identical
				' without ValorAtribuidoHasValue.
				Dim curValue As Double? = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
				If Not curValue.HasValue Then
					Return 0
				Else
					Return curValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorAtribuido, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorAtribuidoHasValue As Boolean
			Get
				Return If(GetColumnValue(Of Double?)(Columns.ValorAtribuido) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As Double? = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
				If value = False Then
					SetColumnValue(Columns.ValorAtribuido, Nothing)
				ElseIf value And curValue Is Nothing Then
					SetColumnValue(Columns.ValorAtribuido, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim varResult As DateTime
				Dim curValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not curValue.HasValue Then
					' A NULL date is reported as 1 January 1900 rather than failing. Callers must
					' treat that date as unset or check CreatedOnHasValue.
					varResult = New DateTime(1900, 1, 1)
				Else
					varResult = curValue.Value
				End If
				Return varResult
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And curValue Is Nothing Then
					' Uses the same 1900-01-01 placeholder the getter returns, so CreatedOn reads
					' the same before and after the flag is turned on, while HasValue changes from
					' False to True.
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' String columns have no HasValue companion and no placeholder; the column value
				' is returned as stored.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim varResult As DateTime
				Dim curValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not curValue.HasValue Then
					' Same 1900-01-01 placeholder as CreatedOn.
					varResult = New DateTime(1900, 1, 1)
				Else
					varResult = curValue.Value
				End If
				Return varResult
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And curValue Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
				Dim varResult As DateTime
				Dim curValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not curValue.HasValue Then
					' Same 1900-01-01 placeholder as the other date columns.
					varResult = New DateTime(1900, 1, 1)
				Else
					varResult = curValue.Value
				End If
				Return varResult
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue As Boolean
			Get
				Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing, False, True)
			End Get
			Set
				Dim curValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If value = False Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And curValue Is Nothing Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
#End Region
		
		
#Region "Inserts and Updates"
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(varFK_GuiaReceita As Integer,varFK_CentroCustos As Integer,varPercentagem As Double,varValorAtribuido As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' Built with the parameterless constructor, so the instance is marked new and Save
			' inserts it. The identity key is left for the database to assign.
			Dim item As M_NotasReceitaCentroCustos = New M_NotasReceitaCentroCustos()
			
			' All arguments have non-nullable types, so this path always writes values and never
			' NULL. A 0 key or any DateTime passed in is stored exactly as given.
			item.FK_GuiaReceita = varFK_GuiaReceita
			
			item.FK_CentroCustos = varFK_CentroCustos
			
			item.Percentagem = varPercentagem
			
			item.ValorAtribuido = varValorAtribuido
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			' Outside a web request there is no HttpContext, so the current thread principal's
			' name is used. That name is passed to Save as the acting user.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(varPK_NotasReceitaCentroCustos As Integer,varFK_GuiaReceita As Integer,varFK_CentroCustos As Integer,varPercentagem As Double,varValorAtribuido As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' The instance is filled from the arguments, not loaded from the database. Every
			' column, including CreatedOn and CreatedBy, is overwritten with what the caller
			' passes.
			Dim item As M_NotasReceitaCentroCustos = New M_NotasReceitaCentroCustos()
			
				item.PK_NotasReceitaCentroCustos = varPK_NotasReceitaCentroCustos
			
				item.FK_GuiaReceita = varFK_GuiaReceita
			
				item.FK_CentroCustos = varFK_CentroCustos
			
				item.Percentagem = varPercentagem
			
				item.ValorAtribuido = varValorAtribuido
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.DeletedOn = varDeletedOn
			
				item.DeletedBy = varDeletedBy
			
			'set the clean/dirty flags
			item.IsNew = False
			
			' IsNew was set to False above, so this Save updates the row keyed by
			' varPK_NotasReceitaCentroCustos instead of inserting. The user name is chosen the
			' same way as in Insert.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
#End Region
		
#Region "Columns Struct"
		Public Shared ReadOnly Property PK_NotasReceitaCentroCustosColumn() As TableSchema.TableColumn
		Get
			' The indexes are positional and follow the Add order in GetTableSchema, from 0 for
			' PK_NotasReceitaCentroCustos to 10 for DeletedBy. Reordering or inserting a column
			' there shifts every accessor below.
			Return Schema.Columns(0)
		End Get
		End Property
		
		Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
		End Property
		
		Public Shared ReadOnly Property FK_CentroCustosColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
		End Property
		
		Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
		End Property
		
		Public Shared ReadOnly Property ValorAtribuidoColumn() As TableSchema.TableColumn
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
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
		End Property
		
		#End Region	
		
#Region "Columns Struct"
		''' <summary>
		''' These column-name strings are used by every property getter and setter. They must
		''' exactly match the ColumnName values set in GetTableSchema, or lookups will address a
		''' column that does not exist.
		''' </summary>
		Public Structure Columns
			
			Public x As Integer
			Public Shared PK_NotasReceitaCentroCustos As String = "PK_NotasReceitaCentroCustos"
			Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"
			Public Shared FK_CentroCustos As String = "FK_CentroCustos"
			Public Shared Percentagem As String = "Percentagem"
			Public Shared ValorAtribuido As String = "ValorAtribuido"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
		End Structure
#End Region	
	End Class
End Namespace
