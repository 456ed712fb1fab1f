' Maps the dbo table D_POCEOutrasAtivTipoEnsCusto onto a SubSonic ActiveRecord, and also supplies
' an in-memory filter for a collection of a separate record type, D_POCEOutrasAtivTipoEnsino. The
' table schema is built lazily, the first time a constructor or the Schema property runs, and is
' registered with the SubSonicProviderContabilidade provider so queries can find it. Typed
' properties read and write values by the names held in the Columns structure. The typed column
' accessors fetch schema columns by position, so both depend on the names and order set in
' GetTableSchema. Shared Insert and Update build a record from their arguments and save it under
' the current web or thread user's name.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGenerator
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
    ''' Strongly-typed collection for the D_POCEOutrasAtivTipoEnsino class.
    ''' </summary>
	<Serializable> _
    Public Class D_POCEOutrasAtivTipoEnsinoCollection
        Inherits ActiveList(Of D_POCEOutrasAtivTipoEnsino, D_POCEOutrasAtivTipoEnsinoCollection)
        ''' <summary>
        ''' Removes items in place when their property fails any of the collection's Equals
        ''' conditions, then returns this same collection rather than a copy. Conditions using any
        ''' other comparison never remove an item. Example: with one where on column C with value 3,
        ''' items whose C property holds 3 stay and all others are removed.
        ''' </summary>
        Public Function Filter() As D_POCEOutrasAtivTipoEnsinoCollection
            ' Walks from the last index down, so removing the current item does not shift the
            ' items still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_POCEOutrasAtivTipoEnsino = Me(i)
                For Each wh As SubSonic.Where In Me.wheres
                    ' Reset for each condition, so an item is removed only by the condition it
                    ' actually fails.
                    Dim remove As Boolean = False
                    ' The where's column name must match a public property name of the item,
                    ' because the value is read by reflection rather than from the record's column
                    ' store.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)

                    If pi.CanRead Then
                        Dim colvalue As Object = pi.GetValue(item, Nothing)
                        Select Case wh.Comparison
							Case Comparison.Equals
								' Object.Equals compares boxed values including their type. A
								' property holding Integer 3 does not equal a parameter holding
								' Long 3, so that item would be removed.
								If Not Object.Equals(colvalue, wh.ParameterValue) Then
									remove = True
								End If
						End Select
					End If
                    ' One failed condition is enough, and Exit For stops checking the remaining
                    ' conditions for an item already removed.
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
    ''' <summary>
	''' This object represents the properties and methods of a D_POCEOutrasAtivTipoEnsCusto.
    ''' </summary>
	<Serializable> _
    Public Class D_POCEOutrasAtivTipoEnsCusto
        Inherits ActiveRecord(Of D_POCEOutrasAtivTipoEnsCusto)
        #Region ".ctors and Default Settings"
		
		''' <summary>
		''' Default constructor for a new row. It ensures the schema exists, applies SetDefaults,
		''' then marks the record new so Save inserts it.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With True, ForceDefaults applies the database defaults. With False no defaults are
		''' applied, since InitSetDefaults is not called on this path. Either way the record is
		''' marked new.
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
		''' Loads the existing row whose primary key equals keyID, after defaults are set; loaded
		''' values replace those defaults.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
			 
		''' <summary>
		''' Loads a row by matching columnName against columnValue, after the same schema and
		''' default setup as the key constructor.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor calls this first, so the column metadata is ready before any value is
		''' set or loaded.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
#End Region
		
#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Builds the schema on first use, so shared members such as CreateQuery and the typed
	    ''' column accessors work before any instance exists.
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
			' Guard so the schema is built and registered once; later calls reuse the existing
			' one.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_POCEOutrasAtivTipoEnsCusto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				tblSchema.Columns = New TableSchema.TableColumnCollection()
				tblSchema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKPoceOutraAtivTipoEnsCusto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				' Auto-increment primary key. Insert never sets it, leaving the database to assign
				' the value.
				colvarPKPoceOutraAtivTipoEnsCusto.ColumnName = "PK_PoceOutraAtivTipoEnsCusto"
				colvarPKPoceOutraAtivTipoEnsCusto.DataType = DbType.Int32
				colvarPKPoceOutraAtivTipoEnsCusto.MaxLength = 0
				colvarPKPoceOutraAtivTipoEnsCusto.AutoIncrement = true
				colvarPKPoceOutraAtivTipoEnsCusto.IsNullable = false
				colvarPKPoceOutraAtivTipoEnsCusto.IsPrimaryKey = true
				colvarPKPoceOutraAtivTipoEnsCusto.IsForeignKey = false
				colvarPKPoceOutraAtivTipoEnsCusto.IsReadOnly = false
				tblSchema.Columns.Add(colvarPKPoceOutraAtivTipoEnsCusto)
				
				Dim colvarFKPoceOutraAtivTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				' Nullable integer column. Its property maps NULL to 0, as shown below.
				colvarFKPoceOutraAtivTipoEnsino.ColumnName = "FK_PoceOutraAtivTipoEnsino"
				colvarFKPoceOutraAtivTipoEnsino.DataType = DbType.Int32
				colvarFKPoceOutraAtivTipoEnsino.MaxLength = 0
				colvarFKPoceOutraAtivTipoEnsino.AutoIncrement = false
				colvarFKPoceOutraAtivTipoEnsino.IsNullable = true
				colvarFKPoceOutraAtivTipoEnsino.IsPrimaryKey = false
				colvarFKPoceOutraAtivTipoEnsino.IsForeignKey = false
				colvarFKPoceOutraAtivTipoEnsino.IsReadOnly = false
				tblSchema.Columns.Add(colvarFKPoceOutraAtivTipoEnsino)
				
				Dim colvarTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarTipoCusto.ColumnName = "TipoCusto"
				' Non-Unicode text column limited to 50 characters.
				colvarTipoCusto.DataType = DbType.AnsiString
				colvarTipoCusto.MaxLength = 50
				colvarTipoCusto.AutoIncrement = false
				colvarTipoCusto.IsNullable = true
				colvarTipoCusto.IsPrimaryKey = false
				colvarTipoCusto.IsForeignKey = false
				colvarTipoCusto.IsReadOnly = false
				tblSchema.Columns.Add(colvarTipoCusto)
				
				Dim colvarNomeCusto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNomeCusto.ColumnName = "NomeCusto"
				colvarNomeCusto.DataType = DbType.AnsiString
				colvarNomeCusto.MaxLength = 100
				colvarNomeCusto.AutoIncrement = false
				colvarNomeCusto.IsNullable = true
				colvarNomeCusto.IsPrimaryKey = false
				colvarNomeCusto.IsForeignKey = false
				colvarNomeCusto.IsReadOnly = false
				tblSchema.Columns.Add(colvarNomeCusto)
				
				Dim colvarCodigoPOCCusto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCodigoPOCCusto.ColumnName = "CodigoPOCCusto"
				colvarCodigoPOCCusto.DataType = DbType.AnsiString
				colvarCodigoPOCCusto.MaxLength = 50
				colvarCodigoPOCCusto.AutoIncrement = false
				colvarCodigoPOCCusto.IsNullable = true
				colvarCodigoPOCCusto.IsPrimaryKey = false
				colvarCodigoPOCCusto.IsForeignKey = false
				colvarCodigoPOCCusto.IsReadOnly = false
				tblSchema.Columns.Add(colvarCodigoPOCCusto)
				
				' The four audit columns are ordinary nullable columns. Insert and Update write
				' whatever values the caller passes into them.
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				tblSchema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 100
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				tblSchema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				tblSchema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 100
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				tblSchema.Columns.Add(colvarModifiedBy)
				
				' Stored before registration so Schema returns this table. The provider
				' registration under the table name makes it available to later queries.
				BaseSchema = tblSchema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEOutrasAtivTipoEnsCusto",tblSchema)
			End If
		End Sub
		
		''' <summary>
		''' Returns a new Query over this table, bound to the lazily built schema.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region
		
#Region "Props"
		  
		<XmlAttribute("PK_PoceOutraAtivTipoEnsCusto")> _
		Public Property PK_PoceOutraAtivTipoEnsCusto As Integer
			Get
				' Reads by the name held in Columns; that string must equal the ColumnName given
				' in GetTableSchema.
				Return GetColumnValue(Of Integer)(Columns.PK_PoceOutraAtivTipoEnsCusto)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_PoceOutraAtivTipoEnsCusto, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_PoceOutraAtivTipoEnsino")> _
		Public Property FK_PoceOutraAtivTipoEnsino As Integer
			Get
				' NULL reads as 0, so a stored 0 cannot be told apart from a missing value here.
				' FK_PoceOutraAtivTipoEnsinoHasValue makes that distinction.
				Dim data As Nullable(Of Integer) =  GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceOutraAtivTipoEnsino)
				If Not data.HasValue Then
					Return 0
				Else
					Return  data.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' Always stores an integer, so this setter cannot write NULL. Clearing goes
				' through the HasValue property.
				SetColumnValue(Columns.FK_PoceOutraAtivTipoEnsino, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_PoceOutraAtivTipoEnsinoHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceOutraAtivTipoEnsino) IsNot Nothing Then
					Return True
				Else
					Return False
                End If
			End Get
			Set(ByVal value As Boolean)
				' Setting False writes NULL. Setting True writes 0 only when the column is NULL,
				' and otherwise leaves the current value, so 7 stays 7.
				Dim data As Nullable(Of Integer) =  GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceOutraAtivTipoEnsino)
				If Not value Then
					SetColumnValue(Columns.FK_PoceOutraAtivTipoEnsino, Nothing)
				ElseIf value And Not data.HasValue Then
					SetColumnValue(Columns.FK_PoceOutraAtivTipoEnsino, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("TipoCusto")> _
		Public Property TipoCusto As String
			Get
				Return GetColumnValue(Of String)(Columns.TipoCusto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.TipoCusto, value)
			End Set
		End Property
		  
		<XmlAttribute("NomeCusto")> _
		Public Property NomeCusto As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeCusto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NomeCusto, value)
			End Set
		End Property
		  
		<XmlAttribute("CodigoPOCCusto")> _
		Public Property CodigoPOCCusto As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoPOCCusto)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CodigoPOCCusto, value)
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As Date
			Get
				' NULL reads as 1 January 1900, which callers cannot distinguish from a stored
				' date of that day; CreatedOnHasValue reports which case applies.
				Dim data As Nullable(Of DateTime) =  GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not data.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return  data.Value
				End If
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing Then
					Return True
				Else
					Return False
                End If
			End Get
			Set(ByVal value As Boolean)
				' Same pattern as the foreign key. False clears to NULL, True on a NULL column
				' stores 1900-01-01, and True on a set date keeps it.
				Dim data As Nullable(Of DateTime) =  GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not data.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As Date
			Get
				Dim data As Nullable(Of DateTime) =  GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not data.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return  data.Value
				End If
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing Then
					Return True
				Else
					Return False
                End If
			End Get
			Set(ByVal value As Boolean)
				' False clears to NULL. True stores 1900-01-01 only when no date is present.
				Dim data As Nullable(Of DateTime) =  GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not data.HasValue Then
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
			
#End Region
		
		'no foreign key tables defined (0)
	
#Region "Shared Insert"
		''' <summary>
		''' Creates a new record from the arguments and saves it as an insert, leaving the key to
		''' the database. The setters take Integer and Date, so the foreign key and both dates are
		''' always written with a value and never NULL; passing 0 stores 0.
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_PoceOutraAtivTipoEnsino As Integer,ByVal varTipoCusto As String,ByVal varNomeCusto As String,ByVal varCodigoPOCCusto As String,ByVal varCreatedOn As Date,ByVal varCreatedBy As String,ByVal varModifiedOn As Date,ByVal varModifiedBy As String)
			Dim item As New D_POCEOutrasAtivTipoEnsCusto()
			
				item.FK_PoceOutraAtivTipoEnsino = varFK_PoceOutraAtivTipoEnsino
				
				item.TipoCusto = varTipoCusto
				
				item.NomeCusto = varNomeCusto
				
				item.CodigoPOCCusto = varCodigoPOCCusto
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
		    ' Save receives the web request's user name when running under ASP.NET, and otherwise
		    ' the current thread principal's name.
		    If System.Web.HttpContext.Current IsNot Nothing Then
            	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If	
		End Sub
		
#End Region

#Region "Shared Update"
		''' <summary>
		''' Writes the row with this key from the arguments without loading it first. Every column,
		''' audit columns included, therefore takes the value passed here rather than the stored
		''' one.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_PoceOutraAtivTipoEnsCusto As Integer,ByVal varFK_PoceOutraAtivTipoEnsino As Integer,ByVal varTipoCusto As String,ByVal varNomeCusto As String,ByVal varCodigoPOCCusto As String,ByVal varCreatedOn As Date,ByVal varCreatedBy As String,ByVal varModifiedOn As Date,ByVal varModifiedBy As String)
			Dim item As New D_POCEOutrasAtivTipoEnsCusto()
			
				item.PK_PoceOutraAtivTipoEnsCusto = varPK_PoceOutraAtivTipoEnsCusto
				
				item.FK_PoceOutraAtivTipoEnsino = varFK_PoceOutraAtivTipoEnsino
				
				item.TipoCusto = varTipoCusto
				
				item.NomeCusto = varNomeCusto
				
				item.CodigoPOCCusto = varCodigoPOCCusto
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
			' The default constructor marked the record new. Without this line, Save would attempt
			' an insert instead of updating the row with the given key.
			item.IsNew = False
			
		    If System.Web.HttpContext.Current IsNot Nothing Then
            	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
#End Region

#Region "Typed Columns"
		''' <summary>
		''' Positional accessors: indexes 0 to 8 follow the order of Columns.Add in GetTableSchema,
		''' so reordering those adds changes what each one returns.
		''' </summary>
		Public Shared ReadOnly Property PK_PoceOutraAtivTipoEnsCustoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_PoceOutraAtivTipoEnsinoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoCustoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeCustoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoPOCCustoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
#End Region

    #Region "Columns Struct"
	Public Structure Columns
		
		''' <summary>
		''' A Visual Basic structure must declare at least one instance member. This field meets
		''' that rule and is otherwise unused here.
		''' </summary>
		Dim x As Integer
		
		''' <summary>
		''' Column names used by the property getters and setters. Each must equal the ColumnName
		''' given in GetTableSchema, or reads and writes target a column the schema does not have.
		''' </summary>
		Public Shared PK_PoceOutraAtivTipoEnsCusto As String = "PK_PoceOutraAtivTipoEnsCusto"
		Public Shared FK_PoceOutraAtivTipoEnsino As String = "FK_PoceOutraAtivTipoEnsino"
		Public Shared TipoCusto As String = "TipoCusto"
		Public Shared NomeCusto As String = "NomeCusto"
		Public Shared CodigoPOCCusto As String = "CodigoPOCCusto"
		Public Shared CreatedOn As String = "CreatedOn"
		Public Shared CreatedBy As String = "CreatedBy"
		Public Shared ModifiedOn As String = "ModifiedOn"
		Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure
	#End Region	
	
End Class
End Namespace
