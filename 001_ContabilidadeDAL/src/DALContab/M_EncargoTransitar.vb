' Maps rows of the M_EncargoSubEncargo table to objects through SubSonic's ActiveRecord base, and
' also defines an in-memory filterable list type for M_EncargoTransitar records. The table's
' schema is built once, on first use, kept as the shared BaseSchema and registered with the
' "SubSonicProviderContabilidade" provider. Every property reads and writes through
' GetColumnValue/SetColumnValue, keyed by the names in the Columns structure. Nullable columns
' return a placeholder when null and have a HasValue companion for telling real values from null.
' The shared Insert and Update helpers build a record, fill every column and save it under the
' current user's name.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the [M_EncargoTransitar] class.
    ''' </summary>
	<Serializable()> _
    Public Class M_EncargoTransitarCollection
        Inherits ActiveList(Of M_EncargoTransitar, M_EncargoTransitarCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, every item that fails any condition in the inherited wheres list, by
        ''' reading the property named by the condition's column through reflection. Only
        ''' Comparison.Equals conditions can remove an item; a condition with any other comparison
        ''' keeps it.
        ''' </summary>
        Public Function Filter() As M_EncargoTransitarCollection
            ' Walks from the last index down to 0, so removing the current item never shifts the
            ' position of an item not yet visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_EncargoTransitar = Me(i)
                For Each condition As Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' The property is looked up by the condition's column name, so a ColumnName
                    ' must match a public property name on the item.
                    Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(condition.ColumnName)
                    If p.CanRead Then
                        Dim value = p.GetValue(item, Nothing)
                        Select Case condition.Comparison
                            Case Comparison.Equals
                                ' Object.Equals also compares the boxed runtime types: a stored
                                ' Integer 5 equals a parameter of Integer 5, but not a parameter
                                ' of Long 5, so that item would be removed.
                                If Not Object.Equals(value, condition.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        ' Once the item is removed, its remaining conditions don't matter, so the
                        ' inner loop stops and moves to the next index.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns the same instance, now shrunk, so calls can be chained, but the caller's
            ' original list is changed too.
            Return Me
        End Function
    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_EncargoSubEncargo table.
    ''' </summary>
	<Serializable()> _
    Public Class M_EncargoSubEncargo
        Inherits ActiveRecord(Of M_EncargoSubEncargo)
#Region "Constructors"
        ''' <summary>
        ''' Creates an unsaved record: the schema is made ready first, then column defaults are
        ''' applied, then the record is marked new so that Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
			MarkNew()
        End Sub
        ''' <summary>
        ''' With True, defaults come from ForceDefaults; with False, no defaults are applied at all,
        ''' unlike the parameterless constructor.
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
        ''' Fills the record from the row whose primary key equals keyID; the schema must exist
        ''' before the load can build its query.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Fills the record from a row matched on an arbitrary column name and value, rather than
        ''' on the key.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

#Region "Schema and Query Accessor"
	    Protected Shared Sub SetSQLProps()
			GetTableSchema()
        End Sub

		''' <summary>
		''' Builds the schema lazily if no instance has been created yet, so shared helpers like
		''' CreateQuery and the typed column accessors work before any construction.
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
            ' The guard makes schema building run once, however many records are constructed.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("M_EncargoSubEncargo", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPKEncargoSubEncargo As New TableSchema.TableColumn(schema)
                ' Column add order sets each column's index in Schema.Columns, which the typed
                ' column accessors below rely on; reordering these blocks changes what those
                ' accessors return.
                colvarPKEncargoSubEncargo.ColumnName = "PK_EncargoSubEncargo"
                colvarPKEncargoSubEncargo.DataType = DbType.Int32
                colvarPKEncargoSubEncargo.MaxLength = 0
                ' Marked auto-increment, so the database assigns the key on insert.
                colvarPKEncargoSubEncargo.AutoIncrement = True
                colvarPKEncargoSubEncargo.IsNullable = False
                colvarPKEncargoSubEncargo.IsPrimaryKey = True
                colvarPKEncargoSubEncargo.IsForeignKey = False
                colvarPKEncargoSubEncargo.IsReadOnly = False
                schema.Columns.Add(colvarPKEncargoSubEncargo)
                
                Dim colvarFKEncargo As New TableSchema.TableColumn(schema)
                colvarFKEncargo.ColumnName = "FK_Encargo"
                colvarFKEncargo.DataType = DbType.Int32
                colvarFKEncargo.MaxLength = 0
                colvarFKEncargo.AutoIncrement = False
                colvarFKEncargo.IsNullable = True
                colvarFKEncargo.IsPrimaryKey = False
                colvarFKEncargo.IsForeignKey = False
                colvarFKEncargo.IsReadOnly = False
                schema.Columns.Add(colvarFKEncargo)
                
                Dim colvarFKSubEncargo As New TableSchema.TableColumn(schema)
                colvarFKSubEncargo.ColumnName = "FK_SubEncargo"
                colvarFKSubEncargo.DataType = DbType.Int32
                colvarFKSubEncargo.MaxLength = 0
                colvarFKSubEncargo.AutoIncrement = False
                colvarFKSubEncargo.IsNullable = True
                colvarFKSubEncargo.IsPrimaryKey = False
                colvarFKSubEncargo.IsForeignKey = False
                colvarFKSubEncargo.IsReadOnly = False
                schema.Columns.Add(colvarFKSubEncargo)
                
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
                ' AnsiString with MaxLength 100 describes a non-Unicode text column of at most 100
                ' characters.
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 100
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
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)
                
                ' BaseSchema is stored before the provider registration, so later GetTableSchema
                ' calls find the schema initialized and skip rebuilding it.
                BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoSubEncargo", schema)
            End If
        End Sub
        
		
		Public Shared Function CreateQuery() As Query
            ' Queries are built on the shared Schema, so this works with no record instance.
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
          
        <XmlAttribute("PK_EncargoSubEncargo")> _
        Public Property PK_EncargoSubEncargo As Integer
        	Get
        		Return GetColumnValue(Of Integer)(Columns.PK_EncargoSubEncargo)
        	End Get
			Set
				SetColumnValue(Columns.PK_EncargoSubEncargo, value)
            End Set
        End Property
          
        <XmlAttribute("FK_Encargo")> _
        Public Property FK_Encargo As Integer
        	Get
                ' A database null is returned as 0, which looks the same as a stored 0; check
                ' FK_EncargoHasValue to tell the two apart.
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
				If varResult Is Nothing = false Then Return CType(varResult,Integer)
				Return 0
        	End Get
			Set
				SetColumnValue(Columns.FK_Encargo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_EncargoHasValue As Boolean
        	Get
                Return (GetColumnValue(Of Integer?)(Columns.FK_Encargo) Is Nothing=false)
			End Get
			Set
                ' False clears the column to null. True only writes 0 when the column is currently
                ' null, so a stored 42 stays 42. Setting True on a null column stores 0.
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
				If (value = False) Then
					SetColumnValue(Columns.FK_Encargo, Nothing)
				ElseIf value AndAlso (varResult Is Nothing) Then
					SetColumnValue(Columns.FK_Encargo, 0)
				End If
            End Set
        End Property
          
        <XmlAttribute("FK_SubEncargo")> _
        Public Property FK_SubEncargo As Integer
        	Get
                ' Same null-to-0 mapping as FK_Encargo; FK_SubEncargoHasValue distinguishes a real
                ' 0 from null.
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_SubEncargo)
				If varResult Is Nothing = false Then Return CType(varResult,Integer)
				Return 0
        	End Get
			Set
				SetColumnValue(Columns.FK_SubEncargo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_SubEncargoHasValue As Boolean
        	Get
                Return (GetColumnValue(Of Integer?)(Columns.FK_SubEncargo) Is Nothing=false)
			End Get
			Set
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_SubEncargo)
				If (value = False) Then
					SetColumnValue(Columns.FK_SubEncargo, Nothing)
				ElseIf value AndAlso (varResult Is Nothing) Then
					SetColumnValue(Columns.FK_SubEncargo, 0)
				End If
            End Set
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
        	Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If varResult Is Nothing = false Then Return CType(varResult,DateTime)
				' A null date reads as 1 January 1900 rather than DateTime.MinValue;
				' CreatedOnHasValue reports whether a real value is stored.
				Return New DateTime(1900,1,1)
        	End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
        	Get
                Return (GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing=false)
			End Get
			Set
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If (value = False) Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value AndAlso (varResult Is Nothing) Then
					' Turning HasValue on for a null date stores the same 1900-01-01 placeholder
					' that the getter reports for null.
					SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
				End If
            End Set
        End Property
          
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
        	Get
        		' Strings need no placeholder, since a null column reads directly as Nothing.
        		Return GetColumnValue(Of String)(Columns.CreatedBy)
        	End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
          
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
        	Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If varResult Is Nothing = false Then Return CType(varResult,DateTime)
				Return New DateTime(1900,1,1)
        	End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
        	Get
                Return (GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing=false)
			End Get
			Set
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If (value = False) Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value AndAlso (varResult Is Nothing) Then
					' Same placeholder rule as CreatedOnHasValue: False writes null, and True
					' writes 1900-01-01 only when the column is null.
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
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
        
#End Region

#Region "ForeignKey Properties"

#End Region

#Region "ForeignKey Properties Load Methods"

#End Region

#Region "Helpers"
        
        ''' <summary>
        ''' Because every argument is a non-nullable value, this helper can't write null into the
        ''' foreign key or date columns; passing 0 stores 0, not null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varFK_SubEncargo As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New M_EncargoSubEncargo()
				item.FK_Encargo = varFK_Encargo
            
				item.FK_SubEncargo = varFK_SubEncargo
            
				item.CreatedOn = varCreatedOn
            
				item.CreatedBy = varCreatedBy
            
				item.ModifiedOn = varModifiedOn
            
				item.ModifiedBy = varModifiedBy
            
	        ' In a web request the name comes from the request's user; otherwise it comes from the
	        ' thread's principal. The name is passed to Save.
	        If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        ''' <summary>
        ''' Overwrites every column of the row with the given values without loading it first, so
        ''' any column passed with a default value replaces what was stored.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_EncargoSubEncargo As Integer, ByVal varFK_Encargo As Integer, ByVal varFK_SubEncargo As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New M_EncargoSubEncargo()
				item.PK_EncargoSubEncargo = varPK_EncargoSubEncargo
				item.FK_Encargo = varFK_Encargo
				item.FK_SubEncargo = varFK_SubEncargo
				item.CreatedOn = varCreatedOn
				item.CreatedBy = varCreatedBy
				item.ModifiedOn = varModifiedOn
				item.ModifiedBy = varModifiedBy
	        ' The fresh object would otherwise count as new; marking it existing makes Save issue
	        ' an update keyed by PK_EncargoSubEncargo instead of an insert.
	        item.IsNew = False
	        If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
#End Region

#Region "Typed Columns"

        Public Shared ReadOnly Property PK_EncargoSubEncargoColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the primary key because it is the first column added in
                ' GetTableSchema; indexes 1 to 6 follow the same add order.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_SubEncargoColumn() As TableSchema.TableColumn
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
        ''' Central column-name strings used by every property accessor; renaming a database column
        ''' means changing it both here and in GetTableSchema.
        ''' </summary>
        Public Structure Columns
        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one instance member, and all the
        ''' other fields are Shared.
        ''' </summary>
        Dim x As Integer
         Public Shared PK_EncargoSubEncargo As String = "PK_EncargoSubEncargo"
         Public Shared FK_Encargo As String = "FK_Encargo"
         Public Shared FK_SubEncargo As String = "FK_SubEncargo"
         Public Shared CreatedOn As String = "CreatedOn"
         Public Shared CreatedBy As String = "CreatedBy"
         Public Shared ModifiedOn As String = "ModifiedOn"
         Public Shared ModifiedBy As String = "ModifiedBy"

        End Structure
        
#End Region
    End Class
End Namespace
