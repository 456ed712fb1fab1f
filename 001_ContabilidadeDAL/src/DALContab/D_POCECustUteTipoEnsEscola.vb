' Maps one database table onto a SubSonic ActiveRecord class and pairs it with a typed collection
' that can filter its loaded items in memory. Every constructor first calls SetSQLProps, which
' builds the shared table schema the first time and registers it with the
' "SubSonicProviderContabilidade" provider, so queries and saves can resolve the table. Properties
' read and write row values through GetColumnValue/SetColumnValue, keyed by the names in the
' Columns structure. Nullable columns are exposed as plain Integer or DateTime with a fallback
' value, plus a companion HasValue property. The typed column accessors depend on the order in
' which GetTableSchema adds the columns.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the [D_POCECustUteTipoEnsEscolaCusto] class.
	''' </summary>
	<Serializable> _
	Public Partial Class D_POCECustUteTipoEnsEscolaCustoCollection
		Inherits ActiveList(Of D_POCECustUteTipoEnsEscolaCusto, D_POCECustUteTipoEnsEscolaCustoCollection) 
		
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>D_POCECustUteTipoEnsEscolaCustoCollection</returns>
		Public Function Filter() As  D_POCECustUteTipoEnsEscolaCustoCollection
			' The walk starts at the last index and moves down, so removing the current item only
			' shifts items already examined; with Count = 3 the indexes visited are 2, 1, 0, and
			' none is skipped.
			Dim i As Integer = Me.Count-1
			
			While i >= 0   
			Dim  o As D_POCECustUteTipoEnsEscolaCusto = Me(i)
				' An item is kept only if it passes every where: the first failing condition
				' removes it, so the conditions combine as AND.
				For Each wt As  Where In  wheres
				
			' The where's ColumnName is resolved by reflection against the item's public
			' properties, so it must match a property name such as "CodigoEscola" exactly.
			Dim pi As System.Reflection.PropertyInfo = [o].GetType().GetProperty(wt.ColumnName)
			If pi.CanRead Then 
			Dim val As Object = pi.GetValue([o], Nothing)
			Dim compareTo As object = wt.ParameterValue
				' Only Comparison.Equals sets this flag, so a where with any other comparison
				' never removes an item.
				Dim removeItem As Boolean = False
			Select Case  wt.Comparison
			
			Case Comparison.Equals 
				' Object.Equals treats two Nothing values as equal and compares boxed values by
				' type as well as value, so a boxed Integer 5 and a boxed Long 5 do not match and
				' the item is removed.
				If  Not Object.Equals(val, compareTo) then
					removeItem=True
				End If 
			End Select
			If removeItem Then
				Me.Remove([o])
				' Once an item is removed, its remaining conditions are not checked, because it is
				' no longer in the list.
				Exit For
			End If
			End If
			
				Next 
			i-= 1 
			End While
			' The filter changes this collection in place and returns the same instance, so calls
			' can be chained.
			Return Me
			
		End Function 
	End Class
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_POCECustUteTipoEnsEscola table.
	''' </summary>
	<Serializable> _
	Public Partial Class D_POCECustUteTipoEnsEscola
		Inherits ActiveRecord(Of D_POCECustUteTipoEnsEscola)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' New unsaved record: the schema is ensured, SetDefaults applies the class defaults, and
		''' MarkNew flags the record so that Save inserts it.
		''' </summary>
		Public Sub New()
			
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is True, ForceDefaults replaces SetDefaults; when it is False,
		''' neither is applied before MarkNew.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			
			SetSQLProps()
			If useDatabaseDefaults then
				ForceDefaults()
			End if
			MarkNew()
		End Sub
		
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
        ''' <summary>
        ''' Loads an existing row by primary key; MarkNew is not called here, so the record reflects
        ''' the loaded row rather than a new one.
        ''' </summary>
        Public Sub New(keyID As Object)
			
			SetSQLProps()
			InitSetDefaults()
            LoadByKey(keyID)
		End Sub
		 
		''' <summary>
		''' Loads a row whose named column equals columnValue; the name should be one of the Columns
		''' constants.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor calls this first, so the schema exists before any column value is read
		''' or written.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		#End Region
		
		#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Built lazily: the first read while BaseSchema is Nothing triggers the schema build, so
	    ''' callers can use Schema without constructing a record.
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
            ' The IsSchemaInitialized guard means the column definitions below run only once,
            ' while the schema is not yet initialized.
            If Not IsSchemaInitialized Then        
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_POCECustUteTipoEnsEscola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Columns are added in a fixed order below, and that order becomes the index used
                ' by the typed column properties at the end of the class.
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'Columns
                
                Dim colvarPkPoceCustUteTipoEnsEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' The primary key is auto-increment and not nullable, so the database assigns its
                ' value on insert; Insert does not take it as a parameter.
                colvarPkPoceCustUteTipoEnsEscola.ColumnName = "PK_PoceCustUteTipoEnsEscola"
                colvarPkPoceCustUteTipoEnsEscola.DataType = DbType.Int32
                colvarPkPoceCustUteTipoEnsEscola.MaxLength = 0
                colvarPkPoceCustUteTipoEnsEscola.AutoIncrement = True
                colvarPkPoceCustUteTipoEnsEscola.IsNullable = False
                colvarPkPoceCustUteTipoEnsEscola.IsPrimaryKey = True
                colvarPkPoceCustUteTipoEnsEscola.IsForeignKey = False
                colvarPkPoceCustUteTipoEnsEscola.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarPkPoceCustUteTipoEnsEscola)
                
                Dim colvarFkPoceCustUtenteTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' Declared as a nullable Int32 with IsForeignKey False, so the schema itself
                ' enforces no link to another table.
                colvarFkPoceCustUtenteTipoEnsino.ColumnName = "FK_PoceCustUtenteTipoEnsino"
                colvarFkPoceCustUtenteTipoEnsino.DataType = DbType.Int32
                colvarFkPoceCustUtenteTipoEnsino.MaxLength = 0
                colvarFkPoceCustUtenteTipoEnsino.AutoIncrement = False
                colvarFkPoceCustUtenteTipoEnsino.IsNullable = True
                colvarFkPoceCustUtenteTipoEnsino.IsPrimaryKey = False
                colvarFkPoceCustUtenteTipoEnsino.IsForeignKey = False
                colvarFkPoceCustUtenteTipoEnsino.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarFkPoceCustUtenteTipoEnsino)
                
                Dim colvarFkEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' Nullable Int32, surfaced through FK_EscolaAgrupamento with 0 as its fallback
                ' when the column is null.
                colvarFkEscolaAgrupamento.ColumnName = "FK_EscolaAgrupamento"
                colvarFkEscolaAgrupamento.DataType = DbType.Int32
                colvarFkEscolaAgrupamento.MaxLength = 0
                colvarFkEscolaAgrupamento.AutoIncrement = False
                colvarFkEscolaAgrupamento.IsNullable = True
                colvarFkEscolaAgrupamento.IsPrimaryKey = False
                colvarFkEscolaAgrupamento.IsForeignKey = False
                colvarFkEscolaAgrupamento.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarFkEscolaAgrupamento)
                
                Dim colvarCodigoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodigoEscola.ColumnName = "CodigoEscola"
                colvarCodigoEscola.DataType = DbType.Int32
                colvarCodigoEscola.MaxLength = 0
                colvarCodigoEscola.AutoIncrement = False
                colvarCodigoEscola.IsNullable = True
                colvarCodigoEscola.IsPrimaryKey = False
                colvarCodigoEscola.IsForeignKey = False
                colvarCodigoEscola.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarCodigoEscola)
                
                Dim colvarCodigoPOCTipoEnsEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodigoPOCTipoEnsEscola.ColumnName = "CodigoPOCTipoEnsEscola"
                ' AnsiString with MaxLength 50, so values are non-Unicode text of up to 50
                ' characters.
                colvarCodigoPOCTipoEnsEscola.DataType = DbType.AnsiString
                colvarCodigoPOCTipoEnsEscola.MaxLength = 50
                colvarCodigoPOCTipoEnsEscola.AutoIncrement = False
                colvarCodigoPOCTipoEnsEscola.IsNullable = True
                colvarCodigoPOCTipoEnsEscola.IsPrimaryKey = False
                colvarCodigoPOCTipoEnsEscola.IsForeignKey = False
                colvarCodigoPOCTipoEnsEscola.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarCodigoPOCTipoEnsEscola)
                
                Dim colvarNomeEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNomeEscola.ColumnName = "NomeEscola"
                colvarNomeEscola.DataType = DbType.AnsiString
                ' AnsiString of up to 100 characters, like CreatedBy and ModifiedBy below.
                colvarNomeEscola.MaxLength = 100
                colvarNomeEscola.AutoIncrement = False
                colvarNomeEscola.IsNullable = True
                colvarNomeEscola.IsPrimaryKey = False
                colvarNomeEscola.IsForeignKey = False
                colvarNomeEscola.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarNomeEscola)
                
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' Nullable DateTime; the CreatedOn property returns 1 January 1900 when the column
                ' is null.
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
                colvarCreatedBy.MaxLength = 100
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
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                
                tblSchema.Columns.Add(colvarModifiedBy)
                
                ' Setting BaseSchema marks the schema as available to Schema, and registering it
                ' with the provider under the table name lets queries against that name be
                ' resolved.
                BaseSchema = tblSchema
				'add this schema to the provider
				'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustUteTipoEnsEscola",tblSchema)
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the Schema property, so calling CreateQuery before any record exists still builds
        ''' the schema first.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
        End Function
		
		#End Region
		
			
		#Region "Props"
		  
		<XmlAttribute("PK_PoceCustUteTipoEnsEscola")> _
		Public Property PK_PoceCustUteTipoEnsEscola() As Integer
			Get
				' The primary key column is not nullable, so it is read directly as Integer
				' without a fallback.
				Return GetColumnValue(Of Integer)(Columns.PK_PoceCustUteTipoEnsEscola)
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.PK_PoceCustUteTipoEnsEscola, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_PoceCustUtenteTipoEnsino")> _
		Public Property FK_PoceCustUtenteTipoEnsino() As Integer
			Get
				' A null column is returned as 0, so a stored 0 and a null look the same here;
				' FK_PoceCustUtenteTipoEnsinoHasValue tells them apart.
				Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PoceCustUtenteTipoEnsino)
				If Not a.HasValue Then
					Return 0
				Else
					Return a.Value
				End If
			End Get
			Set(value As Integer)
				' The setter always stores an Integer, so null can only be written through the
				' HasValue setter.
				SetColumnValue(Columns.FK_PoceCustUtenteTipoEnsino, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_PoceCustUtenteTipoEnsinoHasValue() As Boolean
			Get
				' True when the column holds a value, including 0; False only when it is null.
				Return Not GetColumnValue(Of Integer?)(Columns.FK_PoceCustUtenteTipoEnsino) Is Nothing
			End Get
			Set(value As Boolean)
				Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PoceCustUtenteTipoEnsino)
				' False clears the column to Nothing; True writes 0 only when the column is null,
				' so with an existing value of 7, setting True keeps 7.
				If value = False Then
					SetColumnValue(Columns.FK_PoceCustUtenteTipoEnsino, Nothing)
				Else If value And a Is Nothing Then
					SetColumnValue(Columns.FK_PoceCustUtenteTipoEnsino, 0)
				End If
			End Set
		End Property	 
		<XmlAttribute("FK_EscolaAgrupamento")> _
		Public Property FK_EscolaAgrupamento() As Integer
			Get
				' Same fallback as the other nullable integers: null reads as 0.
				Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EscolaAgrupamento)
				If Not a.HasValue Then
					Return 0
				Else
					Return a.Value
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_EscolaAgrupamento, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_EscolaAgrupamentoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_EscolaAgrupamento) Is Nothing
			End Get
			Set(value As Boolean)
				' The current value is read first so that setting True does not overwrite an
				' existing value with 0.
				Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EscolaAgrupamento)
				If value = False Then
					SetColumnValue(Columns.FK_EscolaAgrupamento, Nothing)
				Else If value And a Is Nothing Then
					SetColumnValue(Columns.FK_EscolaAgrupamento, 0)
				End If
			End Set
		End Property	 
		<XmlAttribute("CodigoEscola")> _
		Public Property CodigoEscola() As Integer
			Get
				' Null reads as 0; use CodigoEscolaHasValue to detect a real null.
				Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoEscola)
				If Not a.HasValue Then
					Return 0
				Else
					Return a.Value
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.CodigoEscola, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CodigoEscolaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.CodigoEscola) Is Nothing
			End Get
			Set(value As Boolean)
				Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoEscola)
				If value = False Then
					SetColumnValue(Columns.CodigoEscola, Nothing)
				Else If value And a Is Nothing Then
					SetColumnValue(Columns.CodigoEscola, 0)
				End If
			End Set
		End Property	 
		<XmlAttribute("CodigoPOCTipoEnsEscola")> _
		Public Property CodigoPOCTipoEnsEscola() As String
			Get
				' String columns need no fallback: a null column is returned as Nothing.
				Return GetColumnValue(Of String)(Columns.CodigoPOCTipoEnsEscola)
			End Get
			Set(value As String)
				SetColumnValue(Columns.CodigoPOCTipoEnsEscola, value)
			End Set
		End Property
		  
		<XmlAttribute("NomeEscola")> _
		Public Property NomeEscola() As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeEscola)
			End Get
			Set(value As String)
				SetColumnValue(Columns.NomeEscola, value)
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null date is returned as 1 January 1900 rather than DateTime.MinValue;
				' CreatedOnHasValue distinguishes it from a stored date.
				Dim a As DateTime
				Dim b As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not b.HasValue Then
					a = New DateTime(1900,1,1)
				Else
					a = b.Value
				End If
				Return a
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
			End Get
			Set(value As Boolean)
				Dim a As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Else If value And a Is Nothing Then
					' Setting True on a null column stores midnight of 1 January 1900, the same
					' value the getter reports for null.
					SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1,0,0,0))
				End If
			End Set
		End Property	 
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim a As DateTime
				Dim b As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not b.HasValue Then
					' Same 1 January 1900 fallback as CreatedOn.
					a = New DateTime(1900,1,1)
				Else
					a = b.Value
				End If
				Return a
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
			End Get
			Set(value As Boolean)
				Dim a As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Else If value And a Is Nothing Then
					' Fills a null ModifiedOn with the same 1900 fallback date, leaving an
					' existing date untouched.
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1,0,0,0))
				End If
			End Set
		End Property	 
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		#End Region
		
		
		#Region "Columns Struct"
		''' <summary>
		''' The shared name constants must match the ColumnName strings set in GetTableSchema, since
		''' GetColumnValue and SetColumnValue look columns up by these names.
		''' </summary>
		Public Structure Columns
			
			 Public x As Integer
			 Public Shared PK_PoceCustUteTipoEnsEscola As String = "PK_PoceCustUteTipoEnsEscola"
			 Public Shared FK_PoceCustUtenteTipoEnsino As String = "FK_PoceCustUtenteTipoEnsino"
			 Public Shared FK_EscolaAgrupamento As String = "FK_EscolaAgrupamento"
			 Public Shared CodigoEscola As String = "CodigoEscola"
			 Public Shared CodigoPOCTipoEnsEscola As String = "CodigoPOCTipoEnsEscola"
			 Public Shared NomeEscola As String = "NomeEscola"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			
		End Structure
		#End Region
		
		#Region "Shared Van Wrappers"
		''' <summary>
		''' Builds a new record, copies each argument through its typed setter, and saves it as an
		''' insert; the primary key is left for the database to assign.
		''' </summary>
		Public Shared Sub Insert( varFK_PoceCustUtenteTipoEnsino As Integer,varFK_EscolaAgrupamento As Integer,varCodigoEscola As Integer,varCodigoPOCTipoEnsEscola As String,varNomeEscola As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
			Dim item As New D_POCECustUteTipoEnsEscola()
			
			' Because the setters take plain Integer values, passing 0 stores 0 rather than null
			' in the nullable columns.
			item.FK_PoceCustUtenteTipoEnsino = varFK_PoceCustUtenteTipoEnsino
			item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento
			item.CodigoEscola = varCodigoEscola
			item.CodigoPOCTipoEnsEscola = varCodigoPOCTipoEnsEscola
			item.NomeEscola = varNomeEscola
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			' Inside a web request the saving user's name comes from the HTTP context; otherwise
			' it comes from the current thread's principal.
			If HttpContext.Current IsNot Nothing Then	
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Overwrites every column of the row with the given key, including CreatedOn and
		''' CreatedBy, without loading the existing row first.
		''' </summary>
		Public Shared Sub Update(varPK_PoceCustUteTipoEnsEscola As Integer,varFK_PoceCustUtenteTipoEnsino As Integer,varFK_EscolaAgrupamento As Integer,varCodigoEscola As Integer,varCodigoPOCTipoEnsEscola As String,varNomeEscola As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
			Dim item As New D_POCECustUteTipoEnsEscola()
			
				' The key value identifies which row the save will update.
				item.PK_PoceCustUteTipoEnsEscola = varPK_PoceCustUteTipoEnsEscola
			
				item.FK_PoceCustUtenteTipoEnsino = varFK_PoceCustUtenteTipoEnsino
			
				item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento
			
				item.CodigoEscola = varCodigoEscola
			
				item.CodigoPOCTipoEnsEscola = varCodigoPOCTipoEnsEscola
			
				item.NomeEscola = varNomeEscola
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
			' The record was created with MarkNew, so IsNew must be reset here; otherwise Save
			' would insert a new row instead of updating the existing one.
			item.IsNew = False
			' The user name is chosen as in Insert: the HTTP context user when present, otherwise
			' the thread principal.
			If HttpContext.Current IsNot Nothing Then	
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		#End Region
		
        
        #Region "Typed Columns"
        
        Public Shared ReadOnly Property PK_PoceCustUteTipoEnsEscolaColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the first column added in GetTableSchema; reordering the Add calls
                ' would change which column each typed accessor returns.
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_PoceCustUtenteTipoEnsinoColumn() As TableSchema.TableColumn
            Get
                ' Index 1 corresponds to the second Add call, FK_PoceCustUtenteTipoEnsino.
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_EscolaAgrupamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodigoPOCTipoEnsEscolaColumn() As TableSchema.TableColumn
            Get
                ' Index 4 corresponds to CodigoPOCTipoEnsEscola, the fifth column added.
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 6 corresponds to CreatedOn, the seventh column added.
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
                ' Index 9 is the last of the ten columns added, ModifiedBy.
                Return Schema.Columns(9)
            End Get
        End Property
        
        #End Region	
		
	End Class
End namespace
