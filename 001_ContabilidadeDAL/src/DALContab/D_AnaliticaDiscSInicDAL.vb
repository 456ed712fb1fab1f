' Maps the dbo.D_AnaliticaDiscSInic table of the SubSonicProviderContabilidade provider onto an
' ActiveRecord class, and supplies two typed list classes that each have an in-memory Filter.
' Every record constructor first builds the shared table schema once. Schema, CreateQuery and the
' typed column accessors also build it on demand, so it exists before any column is touched.
' Properties go through GetColumnValue and SetColumnValue using the names in Columns. Nullable
' columns get paired HasValue properties, because their plain getters return 0 or 1900-01-01 for
' NULL. The shared Insert and Update methods fill a fresh record and save it under the current
' user's name.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DALContab
    ''' <summary>
	''' Strongly-typed collection for the D_AnaliticaSInic class.
	''' </summary>
    <Serializable()> _
	Public Class D_AnaliticaSInicCollection
	    Inherits ActiveList(Of D_AnaliticaSInic, D_AnaliticaSInicCollection)
	    
	    Public Sub New()
	    End Sub
	
		''' <summary>
		''' Filters an existing collection based on the set criteria.  This is an in-memory filter
		''' </summary>
		''' <returns>D_AnaliticaSInicCollection</returns>
		Public Function Filter() As D_AnaliticaSInicCollection
		    ' Walks backwards so that removing the item at index i does not shift the items still
		    ' waiting to be checked; a forward loop would skip the element after each removal.
		    For i As Integer = Me.Count - 1 To 0 Step - 1
		    	Dim item As D_AnaliticaSInic = Me(i)
			    ' An item is dropped as soon as one Equals condition fails, so the items left are
			    ' those matching every Equals condition. Conditions with any other Comparison
			    ' never remove anything.
			    For Each where As SubSonic.Where In Me.wheres
				    Dim isMatch As Boolean = False
            ' The condition's ColumnName must name a public property of the item. GetProperty
            ' returns Nothing for an unknown name, and the CanRead call below then fails.
            Dim pi as System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
            If (pi.CanRead) Then 
				        Dim val As Object = pi.GetValue(item, Nothing)
				        Select Case where.Comparison
					        Case SubSonic.Comparison.Equals
	                                ' Object.Equals on boxed values also compares their types. An
	                                ' Integer property of 5 against a Long parameter of 5 counts
	                                ' as a mismatch, and the item is removed.
	                                If (Not Object.Equals(val, where.ParameterValue)) Then
	                                    isMatch = True
	                                End If
					    End Select
	                End If
	                ' Exit For stops checking further conditions once the item is gone, so the
	                ' same item is never removed twice.
	                If (isMatch) Then
					    Me.Remove(item)
					    Exit for
					End If
			    Next
		    Next
		    ' Filtering is done in place, and the same instance is returned, so calls can be
		    ' chained; the caller's list is changed, not copied.
		    Return Me	
		End Function
		
    End Class

'''<summary>
''' Collection class that wraps the D_AnaliticaDiscSInic active record object.
'''</summary>
<Serializable()> _
Public Class D_AnaliticaDiscSInicCollection
    Inherits ActiveList(Of D_AnaliticaDiscSInic, D_AnaliticaDiscSInicCollection)
    ''' <summary>
    ''' Same in-place rule as the other collection. For example, with one condition IdEscola Equals
    ''' 5 and items whose IdEscola values are 5, 7 and 5, the item with 7 is removed and the two
    ''' with 5 remain.
    ''' </summary>
    Public Function Filter() As D_AnaliticaDiscSInicCollection
        ' Reverse order keeps index i valid after Me.Remove shortens the list.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_AnaliticaDiscSInic = Me(i)
            For Each whereClause As Where In wheres
                Dim isMatch As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            ' A NULL nullable column comes back as Nothing and only equals a
                            ' Nothing parameter.
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
                                isMatch = True
                            End If
                    End Select
                End If
                ' One failed condition is enough to drop the item; the remaining conditions are
                ' skipped.
                If isMatch Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns this list, now holding only the items that passed every Equals condition.
        Return Me
    End Function

End Class

    ''' <summary>
	''' An ActiveRecord class which wraps the D_AnaliticaDiscSInic table.
	''' </summary>
    <Serializable()> _
	Public Class D_AnaliticaDiscSInic
		Inherits ActiveRecord(Of D_AnaliticaDiscSInic)
		
	    #Region ".ctors and Default Settings"
	    
		''' <summary>
		''' Builds the schema, applies SetDefaults through InitSetDefaults, and marks the record
		''' new, so a later Save inserts it.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
		    InitSetDefaults()
		    MarkNew
		End Sub
		
		''' <summary>
		''' With False, no defaults are applied at all, neither SetDefaults nor ForceDefaults; with
		''' True, only ForceDefaults runs. In both cases the record is marked new.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
		    Me.SetSQLProps()
		    if useDatabaseDefaults then
		        ForceDefaults
		    end if
		    MarkNew()
		End Sub
    
        
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
    
		''' <summary>
		''' Defaults are set before loading, so any column the load leaves unset keeps its default
		''' value.
		''' </summary>
		Public Sub New(keyID As Object)
		    Me.SetSQLProps
			Me.InitSetDefaults
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by a single column match, using a name from the Columns structure, instead of by
		''' the primary key.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
		    Me.SetSQLProps
		    InitSetDefaults
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor calls this first, because the column accessors depend on the schema
		''' being registered.
		''' </summary>
		Protected Shared Sub SetSQLProps() 
			GetTableSchema()
		End Sub
		
        #End Region
        
        #Region "Schema and Query Accessor"
	    Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' A lazy build lets shared callers such as CreateQuery and the typed column
                ' accessors work before any instance has been created.
                If BaseSchema Is Nothing Then
                    SetSQLProps
                End If
                Return BaseSchema
            End Get
        End Property
        
		Private Shared Sub GetTableSchema() 
			' The guard makes repeated constructor calls cheap; the columns are described only
			' once per type.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_AnaliticaDiscSInic", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_AnaliticaDiscSInic As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' The order in which columns are added matters: the typed column accessors below
				' fetch them by position 0 to 10. Inserting or reordering a column here shifts
				' every index after it.
				colvarPK_AnaliticaDiscSInic.ColumnName = "PK_AnaliticaDiscSInic"
				colvarPK_AnaliticaDiscSInic.DataType = DbType.Int32
				colvarPK_AnaliticaDiscSInic.MaxLength = 0
				' AutoIncrement marks the key as generated by the database, which is why Insert
				' never assigns PK_AnaliticaDiscSInic.
				colvarPK_AnaliticaDiscSInic.AutoIncrement = True
				colvarPK_AnaliticaDiscSInic.IsNullable = False
				colvarPK_AnaliticaDiscSInic.IsPrimaryKey = True
				colvarPK_AnaliticaDiscSInic.IsForeignKey = False
				colvarPK_AnaliticaDiscSInic.IsReadOnly = False
				schema.Columns.Add(colvarPK_AnaliticaDiscSInic)
				
				Dim colvarFK_AnaliticaSInic As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_AnaliticaSInic.ColumnName = "FK_AnaliticaSInic"
				colvarFK_AnaliticaSInic.DataType = DbType.Int32
				colvarFK_AnaliticaSInic.MaxLength = 0
				colvarFK_AnaliticaSInic.AutoIncrement = False
				colvarFK_AnaliticaSInic.IsNullable = True
				colvarFK_AnaliticaSInic.IsPrimaryKey = False
				colvarFK_AnaliticaSInic.IsForeignKey = False
				colvarFK_AnaliticaSInic.IsReadOnly = False
				schema.Columns.Add(colvarFK_AnaliticaSInic)
				
				Dim colvarIdDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdDisciplina.ColumnName = "IdDisciplina"
				colvarIdDisciplina.DataType = DbType.Int32
				colvarIdDisciplina.MaxLength = 0
				colvarIdDisciplina.AutoIncrement = False
				colvarIdDisciplina.IsNullable = True
				colvarIdDisciplina.IsPrimaryKey = False
				colvarIdDisciplina.IsForeignKey = False
				colvarIdDisciplina.IsReadOnly = False
				schema.Columns.Add(colvarIdDisciplina)
				
				Dim colvarDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDisciplina.ColumnName = "Disciplina"
				' AnsiString with MaxLength 255 describes a non-Unicode text column; the audit
				' name columns below use 250.
				colvarDisciplina.DataType = DbType.AnsiString
				colvarDisciplina.MaxLength = 255
				colvarDisciplina.AutoIncrement = False
				colvarDisciplina.IsNullable = True
				colvarDisciplina.IsPrimaryKey = False
				colvarDisciplina.IsForeignKey = False
				colvarDisciplina.IsReadOnly = False
				schema.Columns.Add(colvarDisciplina)
				
				Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarIdEscola.ColumnName = "IdEscola"
				colvarIdEscola.DataType = DbType.Int32
				colvarIdEscola.MaxLength = 0
				colvarIdEscola.AutoIncrement = False
				colvarIdEscola.IsNullable = True
				colvarIdEscola.IsPrimaryKey = False
				colvarIdEscola.IsForeignKey = False
				colvarIdEscola.IsReadOnly = False
				schema.Columns.Add(colvarIdEscola)
				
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
				
				' BaseSchema is set before registration, so the Schema property stops rebuilding
				' from this point on. The provider name in AddSchema must match the one passed to
				' DataService.GetInstance above.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_AnaliticaDiscSInic",schema)
			End If
		End Sub
		
		#End Region
    	
		#Region "Query Accessor"
		''' <summary>
		''' Reading Schema here builds the schema if needed, so the query always has its columns.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' XmlAttribute serializes each value as an attribute of the element, while the HasValue
		''' flags are excluded with XmlIgnore.
		''' </summary>
		<XmlAttribute("PK_AnaliticaDiscSInic")> _
		Public Property PK_AnaliticaDiscSInic As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_AnaliticaDiscSInic)
			End Get
			Set
				SetColumnValue(Columns.PK_AnaliticaDiscSInic, value)
            End Set
        End Property
		  
		<XmlAttribute("FK_AnaliticaSInic")> _
		Public Property FK_AnaliticaSInic As Integer
			Get
				' NULL is reported as 0, so a stored 0 and a NULL look the same here;
				' FK_AnaliticaSInicHasValue tells them apart.
				Dim objValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_AnaliticaSInic)
				If Not objValue.HasValue Then
					Return 0
				Else
					Return objValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_AnaliticaSInic, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Exposes whether the column is NULL; its setter can also switch the column between NULL
        ''' and a value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_AnaliticaSInicHasValue As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_AnaliticaSInic).HasValue Then
                Return True
            Else
                Return False
             End If
        End Get 
        Set
            ' False always stores NULL. True stores 0 only when the column is currently NULL, so
            ' an existing value such as 12 is kept.
            Dim objValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_AnaliticaSInic)
            If value = False Then
                SetColumnValue(Columns.FK_AnaliticaSInic, Nothing)
            ElseIf value = True And (objValue Is Nothing) Then
                SetColumnValue(Columns.FK_AnaliticaSInic, 0)
            End If
        End Set
        End Property 
		  
		<XmlAttribute("IdDisciplina")> _
		Public Property IdDisciplina As Integer
			Get
				' Same NULL-to-0 mapping as FK_AnaliticaSInic; check IdDisciplinaHasValue to tell
				' a stored 0 from NULL.
				Dim objValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdDisciplina)
				If Not objValue.HasValue Then
					Return 0
				Else
					Return objValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.IdDisciplina, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property IdDisciplinaHasValue As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdDisciplina).HasValue Then
                Return True
            Else
                Return False
             End If
        End Get 
        Set
            ' False clears the column to NULL. True fills in 0 only if it was NULL, and otherwise
            ' leaves the value alone.
            Dim objValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdDisciplina)
            If value = False Then
                SetColumnValue(Columns.IdDisciplina, Nothing)
            ElseIf value = True And (objValue Is Nothing) Then
                SetColumnValue(Columns.IdDisciplina, 0)
            End If
        End Set
        End Property 
		  
		<XmlAttribute("Disciplina")> _
		Public Property Disciplina As String
			Get
				' String columns need no HasValue companion: NULL comes back as Nothing directly.
				Return GetColumnValue(Of String)(Columns.Disciplina)
			End Get
			Set
				SetColumnValue(Columns.Disciplina, value)
            End Set
        End Property
		  
		<XmlAttribute("IdEscola")> _
		Public Property IdEscola As Integer
			Get
				' NULL maps to 0 here too; IdEscolaHasValue reports the real state.
				Dim objValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEscola)
				If Not objValue.HasValue Then
					Return 0
				Else
					Return objValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.IdEscola, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property IdEscolaHasValue As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEscola).HasValue Then
                Return True
            Else
                Return False
             End If
        End Get 
        Set
            ' Same rules as the other HasValue setters: False gives NULL, True on NULL gives 0,
            ' True on a value changes nothing.
            Dim objValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEscola)
            If value = False Then
                SetColumnValue(Columns.IdEscola, Nothing)
            ElseIf value = True And (objValue Is Nothing) Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
        End Property 
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
                Dim result As DateTime
                ' A NULL date is reported as 1900-01-01 rather than Nothing, so callers comparing
                ' against that date cannot tell it from a stored 1900-01-01.
                Dim objValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not objValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = objValue.Value
                End If
                Return result
            End Get 
			Set
				SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
             End If
        End Get 
        Set
            ' True on a NULL column stores 1900-01-01, the same value the getter reports for NULL,
            ' so reading it back gives that date either way.
            Dim objValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And (objValue Is Nothing) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
        End Property 
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
                Dim result As DateTime
                ' Same NULL-to-1900-01-01 mapping as CreatedOn; use ModifiedOnHasValue to test for
                ' NULL.
                Dim objValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not objValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = objValue.Value
                End If
                Return result
            End Get 
			Set
				SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
             End If
        End Get 
        Set
            ' False gives NULL; True on NULL stores 1900-01-01; True on an existing date keeps it.
            Dim objValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And (objValue Is Nothing) Then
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
                Dim result As DateTime
                ' Reports NULL as 1900-01-01; DeletedOnHasValue is the only way to see a real
                ' NULL.
                Dim objValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
                If Not objValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = objValue.Value
                End If
                Return result
            End Get 
			Set
				SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
             End If
        End Get 
        Set
            ' Same switch as the other date flags, with 1900-01-01 as the filler value.
            Dim objValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value = True And (objValue Is Nothing) Then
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
		
		#Region "ObjectDataSource support"
		
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_AnaliticaSInic As Integer, ByVal varIdDisciplina As Integer, ByVal varDisciplina As String, ByVal varIdEscola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			' The parameterless constructor marks the record new, so Save performs an insert and
			' the database generates the key.
			Dim item As D_AnaliticaDiscSInic = New D_AnaliticaDiscSInic()
			' The value-typed parameters go through the non-nullable setters, so these columns are
			' always written with a value and never NULL. A 0 or a default DateTime argument is
			' stored as it is.
			item.FK_AnaliticaSInic = varFK_AnaliticaSInic
			item.IdDisciplina = varIdDisciplina
			item.Disciplina = varDisciplina
			item.IdEscola = varIdEscola
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			' Save receives the name of the web request's user when there is an HttpContext, and
			' the thread principal's name otherwise. Both paths expect a principal to be present.
			If Not System.Web.HttpContext.Current Is Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_AnaliticaDiscSInic As Integer, ByVal varFK_AnaliticaSInic As Integer, ByVal varIdDisciplina As Integer, ByVal varDisciplina As String, ByVal varIdEscola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			' A fresh record is built instead of loading the row, so every column is overwritten
			' with the arguments given. No value from the existing row is kept.
			Dim item As D_AnaliticaDiscSInic = New D_AnaliticaDiscSInic()
			item.PK_AnaliticaDiscSInic = varPK_AnaliticaDiscSInic
			item.FK_AnaliticaSInic = varFK_AnaliticaSInic
			item.IdDisciplina = varIdDisciplina
			item.Disciplina = varDisciplina
			item.IdEscola = varIdEscola
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			' Clearing IsNew after filling the fields makes Save update the row with this key
			' instead of inserting a new one.
			item.IsNew = False
			If Not System.Web.HttpContext.Current Is Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Each accessor depends on the column order in GetTableSchema. Index 0 is the primary key,
		''' and indices 1 to 10 follow the order in which the columns are added.
		''' </summary>
		Public Shared ReadOnly Property PK_AnaliticaDiscSInicColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_AnaliticaSInicColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property IdDisciplinaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DisciplinaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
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
		''' Holds the database column names passed to GetColumnValue, SetColumnValue and
		''' LoadByParam, so a renamed column is changed in one place.
		''' </summary>
		Public Structure Columns
			 ''' <summary>
			 ''' A Visual Basic Structure must declare at least one instance member. This field
			 ''' exists only for that rule, and all the real data is in the Shared names below.
			 ''' </summary>
			 Dim x as Integer
			Public Shared PK_AnaliticaDiscSInic As String = "PK_AnaliticaDiscSInic"
			Public Shared FK_AnaliticaSInic As String = "FK_AnaliticaSInic"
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
		
	End Class
End Namespace
