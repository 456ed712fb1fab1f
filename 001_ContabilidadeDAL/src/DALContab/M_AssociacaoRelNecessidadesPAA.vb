' Wraps the M_AssociacaoRelNecessidadesPAA table as a SubSonic Active Record with ten columns: an
' auto-increment key, three nullable integer links and six audit fields. The table schema is built
' the first time any constructor, Schema or CreateQuery needs it, then kept in BaseSchema and
' registered with the Contabilidade provider. Every property reads and writes through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure. Nullable columns
' are exposed as plain Integer or DateTime values, with a placeholder for null, plus a companion
' HasValue flag. The shared Insert and Update methods fill a fresh instance and save it under the
' current user's name.
Option Explicit On
Option Strict On

Imports System
Imports SubSonic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic.Utilities


Namespace DALContab
	''' <summary>
	''' This is an Active Record class which wraps the M_AssociacaoRelNecessidadesPAA table.
	''' </summary>
	<Serializable()> _
	Public Class M_AssociacaoRelNecessidadesPAA
		Inherits ActiveRecord(Of M_AssociacaoRelNecessidadesPAA)
#Region ".ctors and Default Settings"
 
		''' <summary>
		''' Builds a new unsaved record: it makes sure the schema exists, applies SetDefaults, then
		''' marks the record new so a later Save inserts it.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it
		''' applies ForceDefaults; with False the columns get no defaults at all before MarkNew.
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
		''' Sets defaults first, then LoadByKey fills the columns from the row whose primary key
		''' equals keyID.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads the record matched on an arbitrary column; columnName should be one of the Columns
		''' names so it maps to the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

		''' <summary>
		''' Every constructor calls this first, because GetColumnValue and SetColumnValue rely on
		''' the table schema being built and registered.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
#End Region
	

#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first access if BaseSchema is still Nothing, so callers can use
		''' Schema before creating any instance.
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
		''' The IsSchemaInitialized guard keeps the build to a single pass. The order of the
		''' Columns.Add calls fixes the indices used by the column accessors further down: key 0,
		''' links 1 to 3, audit fields 4 to 9. Inserting or reordering a column here shifts those
		''' indices.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				' The provider name here must match the one used to register the schema below, or
				' queries and saves would go to a provider that does not know this table.
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_AssociacaoRelNecessidadesPAA",TableType.Table,DataService.GetInstance("SubSonicProviderContabilidade"))
				schemaTable.Columns = new TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				' The primary key is an auto-increment Int32 that cannot be null, so Insert leaves
				' it unset and lets the database assign it.
				Dim colvarPK_AssociacaoRelNecessidadesPAA As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPK_AssociacaoRelNecessidadesPAA.ColumnName = "PK_AssociacaoRelNecessidadesPAA"
				colvarPK_AssociacaoRelNecessidadesPAA.DataType = DbType.Int32
				colvarPK_AssociacaoRelNecessidadesPAA.MaxLength = 0
				colvarPK_AssociacaoRelNecessidadesPAA.AutoIncrement = True
				colvarPK_AssociacaoRelNecessidadesPAA.IsNullable = False
				colvarPK_AssociacaoRelNecessidadesPAA.IsPrimaryKey = True
				colvarPK_AssociacaoRelNecessidadesPAA.IsForeignKey = False
				colvarPK_AssociacaoRelNecessidadesPAA.IsReadOnly = False
				schemaTable.Columns.Add(colvarPK_AssociacaoRelNecessidadesPAA)
				
				' None of the three link columns is marked as a foreign key in the schema, and
				' each one allows null; the properties map null to 0.
				Dim colvarFK_RelacaoNec As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_RelacaoNec.ColumnName = "FK_RelacaoNec"
				colvarFK_RelacaoNec.DataType = DbType.Int32
				colvarFK_RelacaoNec.MaxLength = 0
				colvarFK_RelacaoNec.AutoIncrement = False
				colvarFK_RelacaoNec.IsNullable = True
				colvarFK_RelacaoNec.IsPrimaryKey = False
				colvarFK_RelacaoNec.IsForeignKey = False
				colvarFK_RelacaoNec.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_RelacaoNec)
				
				Dim colvarFK_RelacaoNecASE As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_RelacaoNecASE.ColumnName = "FK_RelacaoNecASE"
				colvarFK_RelacaoNecASE.DataType = DbType.Int32
				colvarFK_RelacaoNecASE.MaxLength = 0
				colvarFK_RelacaoNecASE.AutoIncrement = False
				colvarFK_RelacaoNecASE.IsNullable = True
				colvarFK_RelacaoNecASE.IsPrimaryKey = False
				colvarFK_RelacaoNecASE.IsForeignKey = False
				colvarFK_RelacaoNecASE.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_RelacaoNecASE)
				
				Dim colvarFK_PAA As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_PAA.ColumnName = "FK_PAA"
				colvarFK_PAA.DataType = DbType.Int32
				colvarFK_PAA.MaxLength = 0
				colvarFK_PAA.AutoIncrement = False
				colvarFK_PAA.IsNullable = True
				colvarFK_PAA.IsPrimaryKey = False
				colvarFK_PAA.IsForeignKey = False
				colvarFK_PAA.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_PAA)
				
				' The audit date columns allow null, and the properties report null as 1 January
				' 1900.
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
				
				' The audit name columns are AnsiString with a maximum length of 250.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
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
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False
				schemaTable.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarDeletedBy)
				
				' Publishes the finished table both to this class, through BaseSchema, and to the
				' provider under the table name.
				BaseSchema = schemaTable
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AssociacaoRelNecessidadesPAA",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Returns a query bound to this table. Going through Schema means the lazy schema build
		''' also happens here.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region
		
#Region "Props"
	  
		<XmlAttribute("PK_AssociacaoRelNecessidadesPAA")> _
		Public Property PK_AssociacaoRelNecessidadesPAA As Integer
			Get
				' The key is read as a plain Integer because the column is not nullable.
				Return GetColumnValue(Of Integer)(Columns.PK_AssociacaoRelNecessidadesPAA)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_AssociacaoRelNecessidadesPAA, value)
			End Set
		End Property
	  
		<XmlAttribute("FK_RelacaoNec")> _
		Public Property FK_RelacaoNec As Integer
			Get
				' A null link is returned as 0, so a stored 0 and a missing value look the same
				' here. FK_RelacaoNecHasValue tells them apart.
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNec)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_RelacaoNec, value)
			End Set
		End Property

		''' <summary>
		''' The getter is True only when the column holds a value. Setting False stores Nothing.
		''' Setting True stores 0, but only when the column was null, so an existing value such as
		''' 42 stays 42.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_RelacaoNecHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNec) Is Nothing, False, True)
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNec)
				If Not value Then
					SetColumnValue(Columns.FK_RelacaoNec, Nothing)
				Else If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_RelacaoNec, 0)
				End If
			End Set
		End Property
		<XmlAttribute("FK_RelacaoNecASE")> _
		Public Property FK_RelacaoNecASE As Integer
			Get
				' Works like FK_RelacaoNec: null comes back as 0.
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecASE)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_RelacaoNecASE, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_RelacaoNecASEHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecASE) Is Nothing, False, True)
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a null column stores 0, which matches what the getter above
				' shows for null, so the visible value does not jump.
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecASE)
				If Not value Then
					SetColumnValue(Columns.FK_RelacaoNecASE, Nothing)
				Else If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_RelacaoNecASE, 0)
				End If
			End Set
		End Property
		<XmlAttribute("FK_PAA")> _
		Public Property FK_PAA As Integer
			Get
				' Works like FK_RelacaoNec: null comes back as 0.
				Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PAA)
				If Not columnValue.HasValue Then
					Return 0
				Else
					Return columnValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_PAA, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_PAAHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PAA) Is Nothing, False, True)
			End Get
			Set(ByVal value As Boolean)
				' Setting False clears the link to null. Setting True only fills in 0 when no
				' value was present.
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PAA)
				If Not value Then
					SetColumnValue(Columns.FK_PAA, Nothing)
				Else If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_PAA, 0)
				End If
			End Set
		End Property
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim result As DateTime
				' A null date is returned as 1 January 1900, never as Nothing. Callers should
				' check CreatedOnHasValue rather than compare against that date.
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
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a null date stores 1 January 1900, the same placeholder the
				' getter returns, so the visible value does not change.
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else If value And Not current.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' Strings are returned as stored, with no placeholder, unlike the integer and date
				' columns.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
	  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim result As DateTime
				' Same null handling as CreatedOn: null becomes 1 January 1900.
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
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
			End Get
			Set(ByVal value As Boolean)
				' Setting False clears ModifiedOn. Setting True on a null column stores the 1900
				' placeholder.
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else If value And Not current.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
	  
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
				Dim result As DateTime
				' Same null handling as CreatedOn: null becomes 1 January 1900.
				Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not columnValue.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = columnValue.Value
				End If
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing, False, True)
			End Get
			Set(ByVal value As Boolean)
				' Setting False clears DeletedOn. Setting True on a null column stores the 1900
				' placeholder.
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				Else If value And Not current.HasValue Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
	   
#End Region

#Region "Shared CRUD"
 
		''' <summary>
		''' Every parameter is a non-nullable type and is assigned without a check, so this method
		''' never writes null to a column: for example, passing 0 for varFK_PAA stores 0, not null.
		''' The key is left for the database to generate.
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_RelacaoNec As Integer,ByVal varFK_RelacaoNecASE As Integer,ByVal varFK_PAA As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			Dim newItem As M_AssociacaoRelNecessidadesPAA = New M_AssociacaoRelNecessidadesPAA()
					newItem.FK_RelacaoNec = varFK_RelacaoNec
					newItem.FK_RelacaoNecASE = varFK_RelacaoNecASE
					newItem.FK_PAA = varFK_PAA
					newItem.CreatedOn = varCreatedOn
					newItem.CreatedBy = varCreatedBy
					newItem.ModifiedOn = varModifiedOn
					newItem.ModifiedBy = varModifiedBy
					newItem.DeletedOn = varDeletedOn
					newItem.DeletedBy = varDeletedBy
   ' The audit user is taken from the web request's user when an HttpContext exists. Otherwise it
   ' comes from the thread's current principal, for example in a service or batch run.
   If System.Web.HttpContext.Current IsNot Nothing Then
			 newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
   Else
			 newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
   End If
		End Sub
	
		''' <summary>
		''' Updates without reading the row first: it builds a new instance, sets the key and
		''' overwrites all nine other columns with the arguments, including the Created fields.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_AssociacaoRelNecessidadesPAA As Integer,ByVal varFK_RelacaoNec As Integer,ByVal varFK_RelacaoNecASE As Integer,ByVal varFK_PAA As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			Dim newItem As M_AssociacaoRelNecessidadesPAA = New M_AssociacaoRelNecessidadesPAA()
				newItem.PK_AssociacaoRelNecessidadesPAA = varPK_AssociacaoRelNecessidadesPAA
				newItem.FK_RelacaoNec = varFK_RelacaoNec
				newItem.FK_RelacaoNecASE = varFK_RelacaoNecASE
				newItem.FK_PAA = varFK_PAA
				newItem.CreatedOn = varCreatedOn
				newItem.CreatedBy = varCreatedBy
				newItem.ModifiedOn = varModifiedOn
				newItem.ModifiedBy = varModifiedBy
				newItem.DeletedOn = varDeletedOn
				newItem.DeletedBy = varDeletedBy
				' Clearing IsNew makes Save update the row with this key instead of inserting a
				' new one.
				newItem.IsNew = false
   If System.Web.HttpContext.Current IsNot Nothing Then
			newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
   Else
			newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
   End If
		End Sub
	
#End Region

#Region "Columns Struct"
		Public Shared ReadOnly Property PK_AssociacaoRelNecessidadesPAAColumn() As TableSchema.TableColumn
			Get
				' Each accessor returns a column by its position, which depends on the order the
				' columns were added in GetTableSchema.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_RelacaoNecColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_RelacaoNecASEColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_PAAColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				' Index 9 is the last column added, DeletedBy.
				Return Schema.Columns(9)
			End Get
		End Property
		
#End Region
	
		''' <summary>
		''' Holds the column names that the properties pass to GetColumnValue and SetColumnValue.
		''' Each must match a ColumnName set in GetTableSchema.
		''' </summary>
		Public Structure Columns
			Public x As Integer
			Public Shared PK_AssociacaoRelNecessidadesPAA As String = "PK_AssociacaoRelNecessidadesPAA"
			Public Shared FK_RelacaoNec As String = "FK_RelacaoNec"
			Public Shared FK_RelacaoNecASE As String = "FK_RelacaoNecASE"
			Public Shared FK_PAA As String = "FK_PAA"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
		End Structure
	End Class
End Namespace
