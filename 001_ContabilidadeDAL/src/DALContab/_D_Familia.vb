' Maps the D_Familia table of the SubSonicProviderContabilidade provider to an ActiveRecord class,
' plus a typed list whose Filter prunes loaded rows in memory. Every constructor first makes sure
' the shared table schema exists, then applies defaults or loads a row. Properties read and write
' through GetColumnValue/SetColumnValue, keyed by the names in the Columns structure. Nullable int
' and date columns return a placeholder (0 or 1900-01-01) when null, so paired HasValue properties
' expose and control the real null state. The typed column accessors index the schema by position,
' so they depend on the order in which GetTableSchema adds columns.
Option Strict On
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports SubSonic.Sugar
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab
	
	''' <summary>
	''' Collection class for the D_Familia class.
	''' </summary>
	<Serializable()> _
    Public Class D_FamiliaCollection
        Inherits ActiveList(Of D_Familia, D_FamiliaCollection)
		''' <summary>
		''' Same in-memory pruning as the other generated lists: backwards so removals skip no
		''' items, dropping any row whose property fails an Equals where; other comparisons keep the
		''' row.
		''' </summary>
		Public Function Filter() As D_FamiliaCollection
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_Familia = Me(i)
				For Each o As Where In Me.wheres
					Dim bRemove As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(o.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						Select Case o.Comparison
							Case Comparison.Equals
								If Not Object.Equals(val, o.ParameterValue) Then
									bRemove = True
								End If
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
		
    End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the D_Familia table.
	''' </summary>
	<Serializable()> _
    Public Class D_Familia
        Inherits ActiveRecord(Of D_Familia)
	
#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Applies SetDefaults and marks the record new, so a later Save inserts rather than
		''' updates.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			Me.InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Applies database defaults via ForceDefaults only when asked; with False no defaults are
		''' set at all, yet the record is still marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
        End Sub

		Private Sub InitSetDefaults()
			Me.SetDefaults()
		End Sub

		''' <summary>
		''' Schema must exist before LoadByKey so the key column and table are known; defaults are
		''' set first and then overwritten by the loaded row.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			Me.SetSQLProps()
			Me.InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads the first match for an arbitrary column/value pair rather than the primary key.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

#End Region

#Region "Schema and Query Accessor"

		''' <summary>
		''' Shared and idempotent: GetTableSchema returns immediately once IsSchemaInitialized is
		''' true.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

		''' <summary>
		''' Lazily builds the schema on first access, so shared callers such as CreateQuery work
		''' before any instance has been constructed.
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
		''' Runs its body once; the Columns.Add order here fixes positions 0–6 that the typed column
		''' accessors rely on, so reordering or inserting a column shifts them.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As New TableSchema.Table("D_Familia", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns

				Dim colvarPKFamilia As New TableSchema.TableColumn(schema)
				colvarPKFamilia.ColumnName = "PK_Familia"
				colvarPKFamilia.DataType = DbType.Int32
				colvarPKFamilia.MaxLength = 0
				' Auto-increment key: the database assigns PK_Familia on insert, so the Insert
				' shortcut never sets it.
				colvarPKFamilia.AutoIncrement = True
				colvarPKFamilia.IsNullable = False
				colvarPKFamilia.IsPrimaryKey = True
				colvarPKFamilia.IsForeignKey = False
				colvarPKFamilia.IsReadOnly = False
				schema.Columns.Add(colvarPKFamilia)

				Dim colvarFKEscola As New TableSchema.TableColumn(schema)
				colvarFKEscola.ColumnName = "FK_Escola"
				colvarFKEscola.DataType = DbType.Int32
				colvarFKEscola.MaxLength = 0
				colvarFKEscola.AutoIncrement = False
				colvarFKEscola.IsNullable = True
				colvarFKEscola.IsPrimaryKey = False
				colvarFKEscola.IsForeignKey = False
				colvarFKEscola.IsReadOnly = False
				schema.Columns.Add(colvarFKEscola)

				Dim colvarDescricao As New TableSchema.TableColumn(schema)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				schema.Columns.Add(colvarDescricao)

				Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				schema.Columns.Add(colvarCreatedOn)

				Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schema.Columns.Add(colvarCreatedBy)

				Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				schema.Columns.Add(colvarModifiedOn)

				Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)

				' BaseSchema is assigned before the provider registration, and registering under
				' the table name lets provider-level queries find this schema later.
				BaseSchema = schema
				' add this schema to the provider
				' so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Familia",schema)
			End If
		End Sub

		''' <summary>
		''' Going through Schema, not BaseSchema, guarantees the schema is built before the query
		''' uses it.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region

#Region "Props"
		
		<XmlAttribute("PK_Familia")> _
		Public Property PK_Familia() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_Familia)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_Familia, value)
			End Set
		End Property


		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola() As Integer
			Get
				' A null column reads as 0, so a stored 0 and a null look alike here; use
				' FK_EscolaHasValue to tell them apart.
				Dim tempVal As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not tempVal.HasValue Then
					Return 0
				Else
					Return tempVal.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' Always stores a non-null value; clearing to null is only possible through
				' FK_EscolaHasValue.
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_EscolaHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' False clears the column to null; True writes 0 only if it is currently null, so
				' an existing 5 stays 5 rather than being reset.
				Dim tempValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If Not value Then
					SetColumnValue(Columns.FK_Escola, Nothing)
				ElseIf value And Not tempValue.HasValue Then
					SetColumnValue(Columns.FK_Escola, 0)
				End If
			End Set
		End Property

		<XmlAttribute("Descricao")> _
		Public Property Descricao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Descricao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Descricao, value)
			End Set
		End Property


		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim ret As DateTime
				Dim tempVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not tempVal.HasValue Then
					' Null creation date is reported as 1900-01-01; CreatedOnHasValue
					' distinguishes this placeholder from a real stored date.
					ret = New DateTime(1900, 1, 1)
				Else
					ret = tempVal.Value
				End If
				Return ret
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' Same rule as FK_EscolaHasValue: False nulls the column, True fills 1900-01-01
				' only when it is null and otherwise keeps the existing date.
				Dim tempValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not tempValue.HasValue Then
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
				Dim ret As DateTime
				Dim tempVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not tempVal.HasValue Then
					' Null modification date is reported as 1900-01-01, matching CreatedOn.
					ret = New DateTime(1900, 1, 1)
				Else
					ret = tempVal.Value
				End If
				Return ret
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' False nulls ModifiedOn; True fills 1900-01-01 only when null, leaving any
				' existing date untouched.
				Dim tempValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not tempValue.HasValue Then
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

#Region "Shortcut"

		''' <summary>
		''' The record starts new with defaults, so Save performs an insert and the database
		''' generates PK_Familia. FK_Escola, CreatedOn and ModifiedOn are always written as values
		''' here, never null.
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_Escola As Integer,ByVal varDescricao As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			Dim item As New D_Familia()
			
			item.FK_Escola = varFK_Escola
			
			item.Descricao = varDescricao
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
		
			' Inside a web request the saving user name comes from the HTTP context's user;
			' otherwise it comes from the current thread principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' No row is loaded: a fresh object is filled with every column and then saved as an update
		''' keyed on varPK_Familia, so every listed column is overwritten.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_Familia As Integer,ByVal varFK_Escola As Integer,ByVal varDescricao As String,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			Dim item As New D_Familia()
			
				item.PK_Familia = varPK_Familia
			
				item.FK_Escola = varFK_Escola
			
				item.Descricao = varDescricao
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
			' Clearing IsNew makes Save issue an update instead of an insert, even though the
			' constructor marked the object new.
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
		''' Positional lookups: index 0 is PK_Familia through index 6 ModifiedBy, matching the
		''' Columns.Add order in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_FamiliaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

#End Region

#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings used as keys by every property getter and setter; the
		''' instance field x exists because a Visual Basic structure must declare at least one
		''' instance member.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
		
			Public Shared PK_Familia As String = "PK_Familia"
			Public Shared FK_Escola As String = "FK_Escola"
			Public Shared Descricao As String = "Descricao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure

#End Region
		
	End Class

End Namespace
