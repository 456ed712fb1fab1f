' Maps the dbo.D_POCEAmortizacoes table of the SubSonicProviderContabilidade provider to a
' SubSonic ActiveRecord class and a matching list type. The record class builds its table schema
' once, on first construction or first read of Schema, and registers it with the provider. Each
' column is then read and written by name through the base class's GetColumnValue and
' SetColumnValue. Typed properties turn database nulls into 0 or 1900-01-01, and paired HasValue
' properties tell a real value from null. The shared Insert and Update helpers fill a fresh record
' and save it under the current user's name, and the collection's Filter prunes loaded rows in
' memory against its equality conditions.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.Web
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities


Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_POCEAmortizacoes class.
	''' </summary>
	<Serializable()> _
	Public Class D_POCEAmortizacoesCollection
		Inherits ActiveList(Of D_POCEAmortizacoes, D_POCEAmortizacoesCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Removes, in place, each loaded item that fails an Equals condition in the list's wheres,
		''' and returns this same list rather than a copy. Each condition reads the property named
		''' by its ColumnName through reflection, so it sees the typed getter's value: a null
		''' FK_Escola reads as 0 and passes an Equals 0 condition. Comparison kinds other than
		''' Equals never remove anything. Example: items with FK_Escola 5, 7, 5 and one condition
		''' FK_Escola Equals 5 leave the two items holding 5.
		''' </summary>
		Public Function Filter() As D_POCEAmortizacoesCollection
			' Walks from the last index down, so removing an item never shifts the positions of
			' items still to be visited.
			for i as integer = Me.Count - 1 to 0 step - 1
				dim item as D_POCEAmortizacoes =Me(i)
				For Each w As Where In wheres
					Dim bRemove As Boolean = False
					Dim val As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If val.CanRead Then
						Dim propertyVal = val.GetValue(item,Nothing)
						
						Select Case w.Comparison
							
							Case Comparison.Equals
								' Object.Equals also compares the boxed types, so an Integer
								' property never equals a Long parameter holding the same number.
								If Not Object.Equals(propertyVal, w.ParameterValue) Then
									bRemove = True
								End If
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						' The item is already gone, so its remaining conditions are skipped.
						Exit For
					End If
				Next 
			Next		  
			Return Me
		End Function		
		
		
	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the D_POCEAmortizacoes table.
	''' </summary>
	<Serializable()> _
	Public Class D_POCEAmortizacoes
		Inherits ActiveRecord(Of D_POCEAmortizacoes)
		
		''' <summary>
		''' Creates a new unsaved record with the schema loaded and column defaults applied; MarkNew
		''' makes the next Save an insert.
		''' </summary>
		Public Sub New()
		    SetSQLProps()
		    InitSetDefaults()
		    MarkNew()
		End Sub

		''' <summary>
		''' Unlike the parameterless constructor, this one does not run SetDefaults; ForceDefaults
		''' is called instead, and only when useDatabaseDefaults is True.
		''' </summary>
		Public Sub New(useDatabaseDefaults as boolean)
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
		''' Loads the row whose primary key equals keyID; the schema and defaults are set first, so
		''' the load has a table description to work from.
		''' </summary>
		Public Sub New(keyID as object)
		    SetSQLProps()
		    InitSetDefaults()		
		    LoadByKey(keyID)
	    End Sub

		''' <summary>
		''' Loads by matching one named column to a value; columnName is expected to be one of the
		''' names in Columns.
		''' </summary>
		Public Sub New(columnName as String, columnValue as Object)
		    SetSQLProps()
		    InitSetDefaults()		
		    LoadByParam(columnName,columnValue)
		End Sub

		Protected Shared Sub SetSQLProps()
		    GetTableSchema()
		End Sub
		
		''' <summary>
		''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
		''' column properties work before any instance exists.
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
			' Skips the build when the base class reports the schema as initialized, so repeated
			' construction neither rebuilds nor re-registers it.
			If (Not IsSchemaInitialized)Then
				Dim TS As TableSchema.Table = New TableSchema.Table("D_POCEAmortizacoes", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' Columns are added in a fixed order, and the shared column properties further
				' down read them by position 0 to 7, so this order must stay in step with them.
				TS.Columns = New TableSchema.TableColumnCollection()
				
				TS.SchemaName = "dbo"
				'columns
				
				Dim colvarPKPOCEAmortizacoes As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarPKPOCEAmortizacoes.ColumnName = "PK_POCEAmortizacoes"
				colvarPKPOCEAmortizacoes.DataType = DbType.Int32
				colvarPKPOCEAmortizacoes.MaxLength = 0
				' The key is AutoIncrement, so the database assigns it on insert.
				colvarPKPOCEAmortizacoes.AutoIncrement = True
				colvarPKPOCEAmortizacoes.IsNullable = False
				colvarPKPOCEAmortizacoes.IsPrimaryKey = True
				colvarPKPOCEAmortizacoes.IsForeignKey = False
				colvarPKPOCEAmortizacoes.IsReadOnly = False
				TS.Columns.Add(colvarPKPOCEAmortizacoes)
				
				Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarFKEscola.ColumnName = "FK_Escola"
				colvarFKEscola.DataType = DbType.Int32
				colvarFKEscola.MaxLength = 0
				colvarFKEscola.AutoIncrement = False
				colvarFKEscola.IsNullable = True
				colvarFKEscola.IsPrimaryKey = False
				colvarFKEscola.IsForeignKey = False
				colvarFKEscola.IsReadOnly = False
				TS.Columns.Add(colvarFKEscola)
				
				Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarAno.ColumnName = "Ano"
				colvarAno.DataType = DbType.Int32
				colvarAno.MaxLength = 0
				colvarAno.AutoIncrement = False
				colvarAno.IsNullable = True
				colvarAno.IsPrimaryKey = False
				colvarAno.IsForeignKey = False
				colvarAno.IsReadOnly = False
				TS.Columns.Add(colvarAno)
				
				Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarMes.ColumnName = "Mes"
				colvarMes.DataType = DbType.Int32
				colvarMes.MaxLength = 0
				colvarMes.AutoIncrement = False
				colvarMes.IsNullable = True
				colvarMes.IsPrimaryKey = False
				colvarMes.IsForeignKey = False
				colvarMes.IsReadOnly = False
				TS.Columns.Add(colvarMes)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				TS.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				' Limited to 100 ANSI characters, as is ModifiedBy.
				colvarCreatedBy.MaxLength = 100
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				TS.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				TS.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(TS)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 100
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				TS.Columns.Add(colvarModifiedBy)
				
				' Once BaseSchema is stored here, Schema returns it without calling SetSQLProps
				' again.
				BaseSchema = TS
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAmortizacoes",TS)
			End If
		End Sub
		
		''' <summary>
		''' Each call returns a new query built over this table's schema.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
#Region " Columns "
		
			
		<XmlAttribute("PK_POCEAmortizacoes")> _
		Public Property PK_POCEAmortizacoes As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_POCEAmortizacoes)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_POCEAmortizacoes, value)
			End Set
		End Property
		
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola As Integer
			Get
				' Reads the column as a nullable Integer and maps null to 0, so a stored 0 and a
				' null look the same here; FK_EscolaHasValue tells them apart. Ano and Mes follow
				' the same pattern.
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' Always writes a non-null value, so setting 0 stores 0 and not null; to store
				' null, set FK_EscolaHasValue to False.
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FK_EscolaHasValue As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
		    		Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setter rules: False clears the column to null; True on a null column stores 0;
				' True on a column that already holds a value leaves it unchanged, so 42 stays 42.
				Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
					
		    	If Not value Then
		    		SetColumnValue(Columns.FK_Escola,  Nothing )
					
		    	ElseIf value And (val Is Nothing) Then
		    		SetColumnValue(Columns.FK_Escola, CType(0, Integer))
		    	End If
			End Set
		End Property
		
		<XmlAttribute("Ano")> _
		Public Property Ano As Integer
			Get
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Ano, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property AnoHasValue As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano) Is Nothing Then
		    		Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano)
					
		    	If Not value Then
		    		SetColumnValue(Columns.Ano,  Nothing )
					
		    	ElseIf value And (val Is Nothing) Then
		    		SetColumnValue(Columns.Ano, CType(0, Integer))
		    	End If
			End Set
		End Property
		
		<XmlAttribute("Mes")> _
		Public Property Mes As Integer
			Get
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Mes, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property MesHasValue As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes) Is Nothing Then
		    		Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
					
		    	If Not value Then
		    		SetColumnValue(Columns.Mes,  Nothing )
					
		    	ElseIf value And (val Is Nothing) Then
		    		SetColumnValue(Columns.Mes, CType(0, Integer))
		    	End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As Date
			Get
				Dim result As Date
				' Null maps to 1 January 1900, the same date CreatedOnHasValue writes when set to
				' True on a null column, so that date cannot be told from null without the
				' HasValue property.
				Dim prop As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
				If Not prop.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = prop.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing Then
		    		Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim val = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
					
		    	If Not value Then
		    		SetColumnValue(Columns.CreatedOn,  Nothing )
					
		    	ElseIf value And (val Is Nothing) Then
		    		SetColumnValue(Columns.CreatedOn, CType(new DateTime(1900,1,1), Date))
		    	End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' String columns are returned as stored, with no null mapping.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As Date
			Get
				Dim result As Date
				' Uses the same null-to-1900 mapping as CreatedOn.
				Dim prop As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
				If Not prop.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = prop.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing Then
		    		Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim val = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
					
		    	If Not value Then
		    		SetColumnValue(Columns.ModifiedOn,  Nothing )
					
		    	ElseIf value And (val Is Nothing) Then
		    		SetColumnValue(Columns.ModifiedOn, CType(new DateTime(1900,1,1), Date))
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
		
#End Region
		
			
		'''<summary>
		''' Inserts a record, can be used with the Object Data Source
		'''</summary>
  	Public Shared Sub Insert( varFK_Escola As Integer,varAno As Integer,varMes As Integer,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String)
		    ' Builds a fresh record, so column defaults apply before the arguments overwrite every
		    ' column except the key, which the database assigns.
		    Dim item As D_POCEAmortizacoes = New D_POCEAmortizacoes()
		    
			' Each typed setter writes a non-null value, so Insert cannot store nulls; 0 or a 1900
			' date is stored exactly as given.
			item.FK_Escola = varFK_Escola
			item.Ano = varAno
			item.Mes = varMes
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
		
			' Outside a web request there is no HttpContext, so the name of the thread's principal
			' is used as the saving user instead.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
		    Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		    End If
	    End Sub
    	
		'''<summary>
		''' Updates a record, can be used with the Object Data Source
		'''</summary>
		Public Shared Sub Update( varPK_POCEAmortizacoes As Integer,varFK_Escola As Integer,varAno As Integer,varMes As Integer,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String)
		    ' Every column is taken from the arguments, so a column that should keep its value,
		    ' such as CreatedOn, must be passed with its current value or it is overwritten.
		    Dim item As D_POCEAmortizacoes = New D_POCEAmortizacoes()
		    
				item.PK_POCEAmortizacoes = varPK_POCEAmortizacoes
				item.FK_Escola = varFK_Escola
				item.Ano = varAno
				item.Mes = varMes
				item.CreatedOn = varCreatedOn
				item.CreatedBy = varCreatedBy
				item.ModifiedOn = varModifiedOn
				item.ModifiedBy = varModifiedBy
			' Clearing IsNew makes Save update the row with this key instead of inserting a new
			' one.
			item.IsNew = False
			
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
		    Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		    End If
	    End Sub
    	
	
		
		
		Public Shared ReadOnly Property PK_POCEAmortizacoesColumn() As TableSchema.TableColumn
			Get
				' Position 0 is the first column added in GetTableSchema, and the other column
				' properties follow the same order up to position 7.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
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
		
#Region "Columns Struct"
		''' <summary>
		''' Holds the column names as shared strings for GetColumnValue, SetColumnValue and
		''' LoadByParam.
		''' </summary>
		Public Structure Columns
		''' <summary>
		''' A Visual Basic structure must declare at least one instance member; x fills that role
		''' and is not read in this class.
		''' </summary>
		Dim x as integer
			Public Shared PK_POCEAmortizacoes As String = "PK_POCEAmortizacoes"
			Public Shared FK_Escola As String = "FK_Escola"
			Public Shared Ano As String = "Ano"
			Public Shared Mes As String = "Mes"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			
	End Structure
#End Region		
	
		
End Class
End Namespace
