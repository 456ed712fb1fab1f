' Defines the SubSonic data-access classes for the P_Existencias table: an ActiveRecord entity, an
' in-memory-filterable list for it, and a matching list for P_ExistenciasValores. The entity
' builds its table schema once, on first use, and registers it with the
' "SubSonicProviderContabilidade" provider. Every constructor, Schema and CreateQuery go through
' SetSQLProps so the schema exists before any column is read or written. Properties read and write
' row values through GetColumnValue and SetColumnValue, keyed by the names in the Columns
' structure. Nullable columns are exposed as a plain value with a fallback plus a companion
' HasValue flag. The shared Insert and Update helpers fill a fresh entity and save it under the
' current user's name.
Option Explicit On
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab

#Region "PROCEDIMENTOS"

#Region "P_Existencias"

#Region "P_ExistenciasCollection"

	''' <summary>
    ''' Collection class for the P_Existencias class.
    ''' </summary>
    <Serializable()> _
    Public Class P_ExistenciasCollection
        Inherits ActiveList(Of P_Existencias, P_ExistenciasCollection)
		Public Sub New()

        End Sub
		''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>P_ExistenciasCollection</returns>
        Public Function Filter() As P_ExistenciasCollection
            ' Walks backwards so that removing item i only shifts items already checked; with
            ' three items, removing index 2 leaves indexes 0 and 1 in place for the next passes.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As P_Existencias = Me(i)
                ' Each where condition must hold for the item to stay, so the conditions combine
                ' as a logical AND; with no wheres, nothing is removed.
                For Each wh As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    ' The where's column name must equal a public property name of P_Existencias,
                    ' such as "AnoEconomico", because GetProperty returns Nothing when no property
                    ' matches and pi.CanRead is then read on Nothing.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(wh.ColumnName)
                    If pi.CanRead Then
                        Dim propValue As Object = pi.GetValue(item, Nothing)
                        ' Only the Equals comparison is evaluated; any other comparison leaves
                        ' remove False, so those conditions never drop an item.
                        Select Case wh.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares boxed values by type and value: a boxed
                                ' Integer 5 does not equal a boxed Long 5. Because the getters
                                ' turn NULL into 0 or 1900-01-01, an Equals where with 0 also
                                ' keeps rows whose column is NULL.
                                If Not System.Object.Equals(propValue, wh.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        ' Exit For stops checking the remaining wheres once the item is gone, so
                        ' the same item is never removed twice.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns the same list, now changed in place, rather than a filtered copy.
            Return Me
        End Function
        
    End Class

#End Region

#Region "P_Existencias ActiveRecord"

	'''<summary>
	''' This is an ActiveRecord class which wraps the P_Existencias table.
	''' </summary>
	<Serializable()> _
	Public Class P_Existencias
		Inherits ActiveRecord(Of P_Existencias)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Sets defaults through SetDefaults and then marks the record as new, so a later Save
		''' inserts a row.
		''' </summary>
		Public Sub New()
		  SetSQLProps()
		  InitSetDefaults()
		  MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is True, ForceDefaults is used instead of SetDefaults; when
		''' False, no defaults are applied before the record is marked new.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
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
		''' Defaults are applied before LoadByKey, so any column the load fills overwrites its
		''' default; the key is matched against the primary key column PK_Existencias.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		 
    	''' <summary>
    	''' Loads the record whose column columnName equals columnValue; columnName should be one of
    	''' the names in the Columns structure.
    	''' </summary>
    	Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Called first in every constructor and from Schema, so the shared schema is built before
		''' any column access.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily on first access; every later call returns the same shared table
		''' definition.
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
			' The IsSchemaInitialized guard makes the column list below run once per class, not
			' once per instance.
			If Not IsSchemaInitialized Then			
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("P_Existencias", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_Existencias As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPK_Existencias.ColumnName = "PK_Existencias"
				colvarPK_Existencias.DataType = DbType.Int32
				colvarPK_Existencias.MaxLength = 0
				' The database assigns this key on insert, which is why Insert never sets
				' PK_Existencias.
				colvarPK_Existencias.AutoIncrement = True
				colvarPK_Existencias.IsNullable = False
				colvarPK_Existencias.IsPrimaryKey = True
				colvarPK_Existencias.IsForeignKey = False
				colvarPK_Existencias.IsReadOnly = False
				schema.Columns.Add(colvarPK_Existencias)
				
				' Marked nullable, so a NULL value here is reported through AnoEconomicoHasValue
				' rather than through AnoEconomico.
				Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = False
				colvarAnoEconomico.IsNullable = True
				colvarAnoEconomico.IsPrimaryKey = False
				colvarAnoEconomico.IsForeignKey = False
				colvarAnoEconomico.IsReadOnly = False
				schema.Columns.Add(colvarAnoEconomico)
				
				Dim colvarFK_Trimestre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Trimestre.ColumnName = "FK_Trimestre"
				colvarFK_Trimestre.DataType = DbType.Int32
				colvarFK_Trimestre.MaxLength = 0
				colvarFK_Trimestre.AutoIncrement = False
				colvarFK_Trimestre.IsNullable = True
				colvarFK_Trimestre.IsPrimaryKey = False
				colvarFK_Trimestre.IsForeignKey = False
				colvarFK_Trimestre.IsReadOnly = False
				schema.Columns.Add(colvarFK_Trimestre)
				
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
				' AnsiString with a MaxLength of 250 describes a non-Unicode text column of up to
				' 250 characters; the same applies to ModifiedBy and DeletedBy.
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
				
				' BaseSchema is set before the schema is registered with the provider under
				' "P_Existencias", which lets queries built later resolve the table by name.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_Existencias",schema)
			End If
		End Sub
		
		''' <summary>
		''' Query accessor for building L2S style queries
		''' </summary>
		''' <returns></returns>
		Public Shared Function CreateQuery() As Query
			' Reading Schema here also triggers schema setup, so CreateQuery works even if no
			' instance was created first.
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		  
		<XmlAttribute("PK_Existencias")> _
		Public Property PK_Existencias As Integer
			Get
				' The primary key is read as a non-nullable Integer, since the column is declared
				' not nullable.
				Return GetColumnValue(Of Integer)(Columns.PK_Existencias)
			End Get
			Set
				SetColumnValue(Columns.PK_Existencias, value)
			End Set
		End Property
		  
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico As Integer
			Get
				' NULL is returned as 0, so 0 and NULL look the same here; AnoEconomicoHasValue
				' tells them apart.
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If Not temp.HasValue Then
					Return  0 
				Else
					Return temp.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.AnoEconomico, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue As Boolean
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If temp.HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' Setting False stores NULL. Setting True only writes 0 when the column is NULL,
				' so a stored 2023 stays 2023, while a NULL becomes 0.
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If Not value Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				ElseIf value And Not temp.HasValue Then
					SetColumnValue(Columns.AnoEconomico, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("FK_Trimestre")> _
		Public Property FK_Trimestre As Integer
			Get
				' Same NULL-to-0 rule as AnoEconomico: a missing FK_Trimestre reads as 0.
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Trimestre)
				If Not temp.HasValue Then
					Return  0 
				Else
					Return temp.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_Trimestre, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_TrimestreHasValue As Boolean
			Get
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Trimestre)
				If temp.HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' Same rules as AnoEconomicoHasValue: False clears the column to NULL, and True
				' fills a NULL with 0 but keeps an existing value.
				Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Trimestre)
				If Not value Then
					SetColumnValue(Columns.FK_Trimestre, Nothing)
				ElseIf value And Not temp.HasValue Then
					SetColumnValue(Columns.FK_Trimestre, 0)
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A NULL date is returned as 1 January 1900 instead of raising, so callers must
				' test CreatedOnHasValue to detect a missing date.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not temp.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return temp.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If temp.HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' True on a NULL date stores the same 1 January 1900 value the getter uses as its
				' fallback, so getter and setter agree on that sentinel.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not temp.HasValue Then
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
				' Same 1 January 1900 fallback for a NULL ModifiedOn.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not temp.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return temp.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If temp.HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' Same clear-or-fill rules as CreatedOnHasValue, applied to ModifiedOn.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not temp.HasValue Then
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
				' Same 1 January 1900 fallback for a NULL DeletedOn.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not temp.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return temp.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property DeletedOnHasValue As Boolean
			Get
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If temp.HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				' Same clear-or-fill rules as CreatedOnHasValue, applied to DeletedOn.
				Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And Not temp.HasValue Then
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
		
		
		
		#Region "ForeignKey Properties"
		
		#End Region
		
		
		#Region "Columns Struct"
		''' <summary>
		''' The shared strings are the column names passed to GetColumnValue and SetColumnValue, and
		''' they must match the names given in GetTableSchema.
		''' </summary>
		Public Structure Columns
			 Dim x As Integer
			 Shared PK_Existencias As String = "PK_Existencias"
			 Shared AnoEconomico As String = "AnoEconomico"
			 Shared FK_Trimestre As String = "FK_Trimestre"
			 Shared CreatedOn As String = "CreatedOn"
			 Shared CreatedBy As String = "CreatedBy"
			 Shared ModifiedOn As String = "ModifiedOn"
			 Shared ModifiedBy As String = "ModifiedBy"
			 Shared DeletedOn As String = "DeletedOn"
			 Shared DeletedBy As String = "DeletedBy"

		End Structure
		#End Region	
		
		'''<summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(varAnoEconomico As Integer,varFK_Trimestre As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' The new record goes through the default constructor, so it is marked new and Save
			' inserts it. Every column is then assigned, so the Integer and DateTime columns get a
			' value rather than NULL on this path.
			Dim item As New P_Existencias()
			
			item.AnoEconomico = varAnoEconomico
			
			item.FK_Trimestre = varFK_Trimestre
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
	    	
			' Outside a web request there is no HttpContext, so the thread's principal supplies
			' the user name passed to Save.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
	 	'''<summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(varPK_Existencias As Integer,varAnoEconomico As Integer,varFK_Trimestre As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' Uses a fresh instance that is not loaded from the database, so every column is
			' overwritten with the arguments given, including the audit fields.
			Dim item As New P_Existencias()
			
				item.PK_Existencias = varPK_Existencias
				
				item.AnoEconomico = varAnoEconomico
				
				item.FK_Trimestre = varFK_Trimestre
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.DeletedOn = varDeletedOn
				
				item.DeletedBy = varDeletedBy
				
	      
			' Clearing IsNew makes Save update the existing row matched by PK_Existencias instead
			' of inserting a new one.
			item.IsNew = False
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#Region "Columns"
		
        Public Shared ReadOnly Property PK_ExistenciasColumn() As TableSchema.TableColumn
            Get
                ' Indexes follow the order of the Add calls in GetTableSchema (0 is
                ' PK_Existencias, 8 is DeletedBy), so reordering those calls changes what each
                ' accessor returns.
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_TrimestreColumn() As TableSchema.TableColumn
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
        
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
		#End Region

	End Class

#End Region

#End Region

#Region "P_ExistenciasValores"

#Region "P_ExistenciasValoresCollection"

	''' <summary>
    ''' Collection class for the P_ExistenciasValores class.
    ''' </summary>
    <Serializable()>
    Public Class P_ExistenciasValoresCollection
        Inherits ActiveList(Of P_ExistenciasValores, P_ExistenciasValoresCollection)
		Public Sub New()

        End Sub
		''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>P_ExistenciasValoresCollection</returns>
        Public Function Filter() As P_ExistenciasValoresCollection
            ' Same reverse walk as P_ExistenciasCollection.Filter, so removals do not skip items
            ' that are still to be checked.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As P_ExistenciasValores = Me(i)
                For Each wh As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    ' Each where's column name must be a readable property name on
                    ' P_ExistenciasValores for the reflection lookup to find it.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(wh.ColumnName)
                    If pi.CanRead Then
                        Dim propValue As Object = pi.GetValue(item, Nothing)
                        Select Case wh.Comparison
                            Case SubSonic.Comparison.Equals
                                ' As in P_ExistenciasCollection, only Equals conditions are
                                ' tested, and the boxed value types must match for two values to
                                ' be equal.
                                If Not Object.Equals(propValue, wh.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' The list is filtered in place and the same instance is returned, so calls can be
            ' chained.
            Return Me
        End Function

    End Class

#End Region

#End Region

#End Region

End Namespace
