' Maps rows of the dbo D_POCEAbateBensDisciplinas table onto an ActiveRecord entity served by the
' SubSonicProviderContabilidade data service. Every constructor first builds or reuses the shared
' table schema, then either marks a fresh record or loads an existing one by key or by a column
' value. Typed properties read and write column values through the base class, showing nullable
' integer and date columns as plain values with companion HasValue flags. The shared Insert and
' Update methods build a record from their arguments and save it under the current web or thread
' user name. The typed column accessors return schema columns by position.
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGenerator
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_POCEAbateBensDisciplinas table.
	''' </summary>
	<Serializable()> _
	Public Class D_POCEAbateBensDisciplinas
		Inherits ActiveRecord(Of D_POCEAbateBensDisciplinas)
	
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema is set up first so the column set exists before SetDefaults fills in values;
		''' MarkNew then flags the record so a later Save inserts a row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults: with True it
		''' applies ForceDefaults, and with False it leaves the columns unset before marking the
		''' record new.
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
		''' Loads the existing row whose primary key, PK_POCEAbateBensDisciplinas, equals keyID;
		''' defaults are applied before the load runs.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by matching columnName against columnValue instead of the key; pass one of the
		''' Columns field strings as columnName so the name matches the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared so that the Schema property and the static helpers can trigger schema
		''' construction without an instance.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema Accessor"
		
		''' <summary>
		''' Builds the schema on first access, so CreateQuery and the typed column properties work
		''' even before any record has been constructed.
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
			' This guard means the table definition and the provider registration are built once;
			' later constructor calls skip straight past it.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_POCEAbateBensDisciplinas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The table is bound to the SubSonicProviderContabilidade service, so queries and
				' saves for this class go to that provider's database.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				Dim colvarPKPOCEAbateBensDisciplinas As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Order matters: the typed column properties at the end of the class read
				' Schema.Columns by index, so this key must stay first, at index 0.
				colvarPKPOCEAbateBensDisciplinas.ColumnName = "PK_POCEAbateBensDisciplinas"
				colvarPKPOCEAbateBensDisciplinas.DataType = DbType.Int32
				colvarPKPOCEAbateBensDisciplinas.MaxLength = 0
				' Auto-increment on a non-nullable key means the database supplies the value on
				' insert, which is why Insert never sets it.
				colvarPKPOCEAbateBensDisciplinas.AutoIncrement = True
				colvarPKPOCEAbateBensDisciplinas.IsNullable = False
				colvarPKPOCEAbateBensDisciplinas.IsPrimaryKey = True
				colvarPKPOCEAbateBensDisciplinas.IsForeignKey = False
				colvarPKPOCEAbateBensDisciplinas.IsReadOnly = False
				schemaTable.Columns.Add(colvarPKPOCEAbateBensDisciplinas)
				
				Dim colvarFKAbateBens As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Index 1. Despite the name, IsForeignKey is False, so no relation is declared in
				' this schema; it is a plain nullable integer.
				colvarFKAbateBens.ColumnName = "FK_AbateBens"
				colvarFKAbateBens.DataType = DbType.Int32
				colvarFKAbateBens.MaxLength = 0
				colvarFKAbateBens.AutoIncrement = False
				colvarFKAbateBens.IsNullable = True
				colvarFKAbateBens.IsPrimaryKey = False
				colvarFKAbateBens.IsForeignKey = False
				colvarFKAbateBens.IsReadOnly = False
				schemaTable.Columns.Add(colvarFKAbateBens)
				
				Dim colvarFKPOCEAbateBensValores As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Index 2; nullable integer, likewise not declared as a foreign key.
				colvarFKPOCEAbateBensValores.ColumnName = "FK_POCEAbateBensValores"
				colvarFKPOCEAbateBensValores.DataType = DbType.Int32
				colvarFKPOCEAbateBensValores.MaxLength = 0
				colvarFKPOCEAbateBensValores.AutoIncrement = False
				colvarFKPOCEAbateBensValores.IsNullable = True
				colvarFKPOCEAbateBensValores.IsPrimaryKey = False
				colvarFKPOCEAbateBensValores.IsForeignKey = False
				colvarFKPOCEAbateBensValores.IsReadOnly = False
				schemaTable.Columns.Add(colvarFKPOCEAbateBensValores)
				
				Dim colvarIdDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Index 3; nullable integer.
				colvarIdDisciplina.ColumnName = "IdDisciplina"
				colvarIdDisciplina.DataType = DbType.Int32
				colvarIdDisciplina.MaxLength = 0
				colvarIdDisciplina.AutoIncrement = False
				colvarIdDisciplina.IsNullable = True
				colvarIdDisciplina.IsPrimaryKey = False
				colvarIdDisciplina.IsForeignKey = False
				colvarIdDisciplina.IsReadOnly = False
				schemaTable.Columns.Add(colvarIdDisciplina)
				
				Dim colvarDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDisciplina.ColumnName = "Disciplina"
				' Index 4; AnsiString is non-Unicode text, and MaxLength limits it to 255
				' characters.
				colvarDisciplina.DataType = DbType.AnsiString
				colvarDisciplina.MaxLength = 255
				colvarDisciplina.AutoIncrement = False
				colvarDisciplina.IsNullable = True
				colvarDisciplina.IsPrimaryKey = False
				colvarDisciplina.IsForeignKey = False
				colvarDisciplina.IsReadOnly = False
				schemaTable.Columns.Add(colvarDisciplina)
				
				Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Index 5; nullable integer.
				colvarIdEscola.ColumnName = "IdEscola"
				colvarIdEscola.DataType = DbType.Int32
				colvarIdEscola.MaxLength = 0
				colvarIdEscola.AutoIncrement = False
				colvarIdEscola.IsNullable = True
				colvarIdEscola.IsPrimaryKey = False
				colvarIdEscola.IsForeignKey = False
				colvarIdEscola.IsReadOnly = False
				schemaTable.Columns.Add(colvarIdEscola)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Indexes 6 to 11 are audit columns alternating On and By: three nullable DateTime
				' columns and three AnsiString columns of up to 250 characters.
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
				
				' Assigned only after all twelve columns are added, so readers of BaseSchema see
				' the complete column list in its fixed order.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAbateBensDisciplinas",schemaTable)
			End If
		End Sub
		
		#End Region
		
		#Region "Query Accessor"
		''' <summary>
		''' Each call returns a new Query over this table; reading Schema builds the schema first if
		''' no record has done so yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Column-name strings for GetColumnValue, SetColumnValue, LoadByParam and queries; each
		''' must equal the ColumnName given in GetTableSchema exactly, because lookups go by name.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
			Public Shared PK_POCEAbateBensDisciplinas As String = "PK_POCEAbateBensDisciplinas"
			Public Shared FK_AbateBens As String = "FK_AbateBens"
			Public Shared FK_POCEAbateBensValores As String = "FK_POCEAbateBensValores"
			Public Shared IdDisciplina As String = "IdDisciplina"
			Public Shared Disciplina As String = "Disciplina"
			Public Shared IdEscola As String = "IdEscola"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
		End Structure
		
		#End Region
		
		#Region "Properties"
		
		''' <summary>
		''' XmlAttribute serializes the key as an attribute named after its column; the value is
		''' read as a non-nullable Integer.
		''' </summary>
		<XmlAttribute("PK_POCEAbateBensDisciplinas")> _
		Public Property PK_POCEAbateBensDisciplinas() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_POCEAbateBensDisciplinas)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_POCEAbateBensDisciplinas, value)
			End Set
		End Property
		
		<XmlAttribute("FK_AbateBens")> _
		Public Property FK_AbateBens() As Integer
			Get
				' Read as Integer? so a database null can be detected. Returning Nothing from an
				' Integer property yields 0, so a null and a stored 0 both read as 0; use
				' FK_AbateBensHasValue to tell them apart.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_AbateBens)
				If  Not result.HasValue Then
					Return Nothing
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' The setter always stores a concrete value; clearing the column to null goes
				' through FK_AbateBensHasValue = False.
				SetColumnValue(Columns.FK_AbateBens, value)
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps this flag out of serialized output, leaving only the FK_AbateBens
		''' attribute.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_AbateBensHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.FK_AbateBens).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False writes null. True fills 0 only when the column is currently null and
				' leaves any existing value alone. For example, with FK_AbateBens = 5, assigning
				' True keeps 5; with null, assigning True stores 0.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_AbateBens)
				If Not value Then
					SetColumnValue(Columns.FK_AbateBens, Nothing)
				ElseIf value AndAlso Not result.HasValue Then
					SetColumnValue(Columns.FK_AbateBens, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("FK_POCEAbateBensValores")> _
		Public Property FK_POCEAbateBensValores() As Integer
			Get
				' Same pattern as FK_AbateBens: a null reads as 0, so check
				' FK_POCEAbateBensValoresHasValue.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAbateBensValores)
				If  Not result.HasValue Then
					Return Nothing
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_POCEAbateBensValores, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_POCEAbateBensValoresHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.FK_POCEAbateBensValores).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears the column to null; True only replaces a null with 0.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAbateBensValores)
				If Not value Then
					SetColumnValue(Columns.FK_POCEAbateBensValores, Nothing)
				ElseIf value AndAlso Not result.HasValue Then
					SetColumnValue(Columns.FK_POCEAbateBensValores, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("IdDisciplina")> _
		Public Property IdDisciplina() As Integer
			Get
				' A null IdDisciplina reads as 0; IdDisciplinaHasValue separates it from a stored
				' 0.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.IdDisciplina)
				If  Not result.HasValue Then
					Return Nothing
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.IdDisciplina, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property IdDisciplinaHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.IdDisciplina).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears to null; True turns a null into 0 and keeps any other value.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.IdDisciplina)
				If Not value Then
					SetColumnValue(Columns.IdDisciplina, Nothing)
				ElseIf value AndAlso Not result.HasValue Then
					SetColumnValue(Columns.IdDisciplina, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Disciplina")> _
		Public Property Disciplina() As String
			Get
				Return GetColumnValue(Of String)(Columns.Disciplina)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Disciplina, value)
			End Set
		End Property
		
		<XmlAttribute("IdEscola")> _
		Public Property IdEscola() As Integer
			Get
				' A null IdEscola reads as 0; check IdEscolaHasValue when the difference matters.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
				If  Not result.HasValue Then
					Return Nothing
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.IdEscola, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property IdEscolaHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.IdEscola).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears to null; True turns a null into 0 and keeps any other value.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
				If Not value Then
					SetColumnValue(Columns.IdEscola, Nothing)
				ElseIf value AndAlso Not result.HasValue Then
					SetColumnValue(Columns.IdEscola, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null CreatedOn comes back as the fixed DateTime built on the next line, so a
				' stored value equal to that date reads the same; check CreatedOnHasValue first.
				Dim result As DateTime? =  GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If  Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears to null. True writes the same fixed date that the getter reports
				' for null, and only when the column is null, so CreatedOnHasValue becomes True
				' while CreatedOn reads unchanged.
				Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value AndAlso Not result.HasValue Then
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
				' Same null handling as CreatedOn: a null is reported as the fixed date below.
				Dim result As DateTime? =  GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If  Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
                ' Same rule as CreatedOnHasValue: only a null is replaced, and with the date the
                ' getter already shows.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value AndAlso Not result.HasValue Then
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
		
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				' Same null handling as CreatedOn; use DeletedOnHasValue to tell whether a
				' deletion time is actually stored.
				Dim result As DateTime? =  GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If  Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears DeletedOn to null; True fills the fixed date only when it is null.
				Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value AndAlso Not result.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		#Region "Shared Methods"
		
		#Region "Shared Insert"
		''' <summary>
		''' Every parameter is non-nullable, so each column, the nullable ones included, is written
		''' with a value: passing 0 stores 0, not null. The key is left for the database to assign.
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_AbateBens As Integer,ByVal varFK_POCEAbateBensValores As Integer,ByVal varIdDisciplina As Integer,ByVal varDisciplina As String,ByVal varIdEscola As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			Dim item As New D_POCEAbateBensDisciplinas()
			
			item.FK_AbateBens = varFK_AbateBens
			
			item.FK_POCEAbateBensValores = varFK_POCEAbateBensValores
			
			item.IdDisciplina = varIdDisciplina
			
			item.Disciplina = varDisciplina
			
			item.IdEscola = varIdEscola
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			' Save records the acting user: the web request's user name when an HttpContext
			' exists, otherwise the current thread principal's name.
			If System.Web.HttpContext.Current IsNot Nothing Then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Shared Update"
		Public Shared Sub Update(ByVal varPK_POCEAbateBensDisciplinas As Integer,ByVal varFK_AbateBens As Integer,ByVal varFK_POCEAbateBensValores As Integer,ByVal varIdDisciplina As Integer,ByVal varDisciplina As String,ByVal varIdEscola As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			' Nothing is loaded first; the record is built only from the arguments, so every
			' column, the audit fields included, is overwritten with what the caller passes.
			Dim item As New D_POCEAbateBensDisciplinas()
			
			item.PK_POCEAbateBensDisciplinas = varPK_POCEAbateBensDisciplinas
			
			item.FK_AbateBens = varFK_AbateBens
			
			item.FK_POCEAbateBensValores = varFK_POCEAbateBensValores
			
			item.IdDisciplina = varIdDisciplina
			
			item.Disciplina = varDisciplina
			
			item.IdEscola = varIdEscola
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			' Cleared so that Save treats the record as an existing row and updates the row
			' matching varPK_POCEAbateBensDisciplinas instead of inserting a new one.
			item.IsNew = False
			
			' Same choice of user name as Insert.
			If System.Web.HttpContext.Current IsNot Nothing Then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		#End Region
		
		#End Region
		
        #Region "Typed Columns"

        ''' <summary>
        ''' The typed accessors index Schema.Columns by position; the numbers 0 to 11 follow the
        ''' order columns are added in GetTableSchema, so reordering there changes what each
        ''' accessor returns.
        ''' </summary>
        Public Shared ReadOnly Property PK_POCEAbateBensDisciplinasColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_AbateBensColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_POCEAbateBensValoresColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property IdDisciplinaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DisciplinaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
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
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' Index 11 is the last of the twelve columns.
                Return Schema.Columns(11)
            End Get
        End Property

#End Region
		
	End Class
End Namespace
