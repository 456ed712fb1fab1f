' Maps the D_LOG table to an ActiveRecord entity, and adds a separate typed list of D_LogVersao
' with an in-memory filter. The table schema is built once, on first use, and registered with the
' named provider. Every constructor, the Schema property and the typed column accessors pass
' through that lazy setup before reading or loading rows. Property accessors read and write row
' values by the names in the Columns structure, so those names must match the column names
' declared in the schema. Shared Insert and Update fill a fresh instance from their arguments and
' save it under the current web user's name, or under the thread principal's name when there is no
' web context.
Option Infer On
Option Strict On
Option Explicit On


Imports System
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization


Namespace DALContab
	''' <summary>
    ''' Strongly-typed collection for the D_LogVersao class.
    ''' </summary>
    <Serializable()> _
    Public Class D_LogVersaoCollection
        Inherits ActiveList(Of D_LogVersao, D_LogVersaoCollection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes items in place and returns the same list, not a copy. An item is removed when
        ''' the property named by a stored condition differs from that condition's value. Only
        ''' Comparison.Equals conditions can remove anything; conditions with any other comparison
        ''' leave compare False and are ignored. With no conditions, or an empty list, nothing is
        ''' removed.
        ''' </summary>
        Public Function Filter() As D_LogVersaoCollection
            ' Walks from the last index down, so removing an item does not shift positions still
            ' to be visited. With three items and index 2 removed, index 1 is still the next one
            ' read.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_LogVersao = Me(i)

                For Each where As Where In Me.wheres
                    Dim compare As Boolean = False
                    Dim val As Object
                    ' The property is found by reflection from the condition's column name, so
                    ' that name must match a public property of D_LogVersao.
                    Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)

                    If (propInfo.CanRead) Then
                        val = propInfo.GetValue(item, Nothing)
                        Select Case where.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, where.ParameterValue) Then
                                    compare = True
                                End If
                        End Select
                    End If
                    ' One differing Equals condition is enough to drop the item. Exit For stops
                    ' checking its other conditions because the item is already gone.
                    If compare Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next

            Next
            Return Me
        End Function

    End Class
	
	''' <summary>
    ''' This is an ActiveRecord class which wraps the D_LOG table.
    ''' </summary>
    <Serializable()> _
    Public Class D_LOG
		Inherits ActiveRecord(Of D_LOG)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Schema setup runs first so the column list exists before defaults are applied to it.
		''' MarkNew flags the row as not yet stored.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		

		
		''' <summary>
		''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the
		''' parameterless constructor. When it is True, ForceDefaults replaces the usual SetDefaults
		''' step.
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
		''' Same setup as the parameterless constructor, but it then loads the row whose primary key
		''' equals keyID instead of marking the instance new.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
			
		''' <summary>
		''' Loads by an arbitrary column; columnName is expected to be one of the names in the
		''' Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		
		''' <summary>
		''' Builds the schema on demand when BaseSchema is still Nothing. This lets shared callers
		''' such as CreateQuery and the typed column properties work before any instance exists.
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
		''' Runs its body only while IsSchemaInitialized is False, so repeated constructor calls
		''' reuse one definition. The order of the Columns.Add calls matters, because the typed
		''' column properties read columns by index.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_LOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKLOG As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPKLOG.ColumnName = "PK_LOG"
				colvarPKLOG.DataType = DbType.Int32
				colvarPKLOG.MaxLength = 0
				' The key is AutoIncrement, so the database assigns it; Insert therefore never
				' sets PK_LOG.
				colvarPKLOG.AutoIncrement = true
				colvarPKLOG.IsNullable = false
				colvarPKLOG.IsPrimaryKey = true
				colvarPKLOG.IsForeignKey = false
				colvarPKLOG.IsReadOnly = false
				schema.Columns.Add(colvarPKLOG)
				
				Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = false
				colvarAnoEconomico.IsNullable = true
				colvarAnoEconomico.IsPrimaryKey = false
				colvarAnoEconomico.IsForeignKey = false
				colvarAnoEconomico.IsReadOnly = false
				schema.Columns.Add(colvarAnoEconomico)
				
				Dim colvarTipoLOG As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTipoLOG.ColumnName = "TipoLOG"
				colvarTipoLOG.DataType = DbType.AnsiString
				colvarTipoLOG.MaxLength = 255
				colvarTipoLOG.AutoIncrement = false
				colvarTipoLOG.IsNullable = true
				colvarTipoLOG.IsPrimaryKey = false
				colvarTipoLOG.IsForeignKey = false
				colvarTipoLOG.IsReadOnly = false
				schema.Columns.Add(colvarTipoLOG)
				
				Dim colvarRegistoLOG As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarRegistoLOG.ColumnName = "RegistoLOG"
				colvarRegistoLOG.DataType = DbType.AnsiString
				' MaxLength equals Integer.MaxValue, so no practical length cap is recorded for
				' this text column. TipoLOG, by contrast, is capped at 255.
				colvarRegistoLOG.MaxLength = 2147483647
				colvarRegistoLOG.AutoIncrement = false
				colvarRegistoLOG.IsNullable = true
				colvarRegistoLOG.IsPrimaryKey = false
				colvarRegistoLOG.IsForeignKey = false
				colvarRegistoLOG.IsReadOnly = false
				schema.Columns.Add(colvarRegistoLOG)
				
				Dim colvarAnexoLOG As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAnexoLOG.ColumnName = "AnexoLOG"
				colvarAnexoLOG.DataType = DbType.Binary
				colvarAnexoLOG.MaxLength = 2147483647
				colvarAnexoLOG.AutoIncrement = false
				colvarAnexoLOG.IsNullable = true
				colvarAnexoLOG.IsPrimaryKey = false
				colvarAnexoLOG.IsForeignKey = false
				colvarAnexoLOG.IsReadOnly = false
				schema.Columns.Add(colvarAnexoLOG)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 255
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 255
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schema.Columns.Add(colvarModifiedBy)
				
				' Assigning BaseSchema is what makes the Schema property stop rebuilding the
				' definition on later calls.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_LOG",schema)
			End If
		End Sub
		
		''' <summary>
		''' Goes through the Schema property, so it triggers the lazy schema setup if nothing else
		''' has.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		  
		<XmlAttribute("PK_LOG")> _
		Public Property PK_LOG As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_LOG)
			End Get
			Set
				SetColumnValue(Columns.PK_LOG, Value)
			End Set
		End Property
		
		  
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico As Integer
			Get
				' A null column reads as 0, so a stored 0 and a null look the same here. Use
				' AnoEconomicoHasValue to tell them apart.
				Dim varAnoEconomico As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
				If varAnoEconomico Is Nothing Then
					Return 0
				Else
					Return varAnoEconomico.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.AnoEconomico, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set
				' False writes null. True on a null column writes 0. True on a column that already
				' holds a value, for example 7, leaves the 7 untouched.
				Dim shouldChangeToNull As Boolean = Not Value
				Dim original As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)

				If shouldChangeToNull Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				ElseIf Value And original Is Nothing Then
					SetColumnValue(Columns.AnoEconomico, CType(0, Integer?))
				End If
			End Set
		End Property
		
		  
		<XmlAttribute("TipoLOG")> _
		Public Property TipoLOG As String
			Get
				Return GetColumnValue(Of String)(Columns.TipoLOG)
			End Get
			Set
				SetColumnValue(Columns.TipoLOG, Value)
			End Set
		End Property
		
		  
		<XmlAttribute("RegistoLOG")> _
		Public Property RegistoLOG As String
			Get
				Return GetColumnValue(Of String)(Columns.RegistoLOG)
			End Get
			Set
				SetColumnValue(Columns.RegistoLOG, Value)
			End Set
		End Property
		
		  
		<XmlAttribute("AnexoLOG")> _
		Public Property AnexoLOG As Byte()
			Get
				Return GetColumnValue(Of Byte())(Columns.AnexoLOG)
			End Get
			Set
				SetColumnValue(Columns.AnexoLOG, Value)
			End Set
		End Property
		
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A null column reads as a fixed default DateTime built here. Test
				' CreatedOnHasValue rather than comparing against that value.
				Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If varCreatedOn Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return varCreatedOn.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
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
			Set
				Dim shouldChangeToNull As Boolean = Not Value
				Dim original As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

				If shouldChangeToNull Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf Value And original Is Nothing Then
					' Stores the same fixed DateTime the getter returns for null. CreatedOn
					' therefore reads the same before and after, but CreatedOnHasValue turns True.
					SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime?))
				End If
			End Set
		End Property
		
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' Same null handling as CreatedOn: a null column reads as the fixed default
				' DateTime.
				Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If varModifiedOn Is Nothing Then
					Return New DateTime(1900, 1, 1)
				Else
					Return varModifiedOn.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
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
			Set
				' Same rule as CreatedOnHasValue: False writes null, and True writes the fixed
				' DateTime only when the column is currently null.
				Dim shouldChangeToNull As Boolean = Not Value
				Dim original As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

				If shouldChangeToNull Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf Value And original Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime?))
				End If
			End Set
		End Property
		
		  
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		
		#End Region
		
		
		#Region "De Load&Save"
		
		''' <summary>
		''' AnoEconomico, CreatedOn and ModifiedOn arrive as non-nullable values, so this path
		''' always stores them as values and never as null. PK_LOG is left for the database to
		''' assign.
		''' </summary>
		Public Shared Sub Insert(ByVal varAnoEconomico As Integer,ByVal varTipoLOG As String,ByVal varRegistoLOG As String,ByVal varAnexoLOG As Byte(),ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			Dim item As New D_LOG()
			item.AnoEconomico = varAnoEconomico
			item.TipoLOG = varTipoLOG
			item.RegistoLOG = varRegistoLOG
			item.AnexoLOG = varAnexoLOG
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy


			' Uses the web request's user name when an HttpContext exists, otherwise the current
			' thread principal's name. That name is passed to Save.
			If (Not System.Web.HttpContext.Current Is Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
			
		End Sub
		
		''' <summary>
		''' Builds a blank instance instead of loading the stored row, so every column is
		''' overwritten by the arguments. Setting IsNew to False turns the save into an update of
		''' the row keyed by varPK_LOG rather than an insert.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_LOG As Integer,ByVal varAnoEconomico As Integer,ByVal varTipoLOG As String,ByVal varRegistoLOG As String,ByVal varAnexoLOG As Byte(),ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			Dim item As New D_LOG()
			item.PK_LOG = varPK_LOG
			item.AnoEconomico = varAnoEconomico
			item.TipoLOG = varTipoLOG
			item.RegistoLOG = varRegistoLOG
			item.AnexoLOG = varAnexoLOG
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.IsNew = false

			' Same choice of user name as in Insert.
			If (Not System.Web.HttpContext.Current Is Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
			
		End Sub
		
		#End Region

        
		#Region "Typed Columns"
		
        
        ''' <summary>
        ''' The typed column properties read by position, in the order GetTableSchema adds columns.
        ''' Index 0 is PK_LOG, and index 4 is AnexoLOG because it is the fifth column added; moving
        ''' an Add call changes what each property returns.
        ''' </summary>
        Public Shared ReadOnly Property PK_LOGColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        
        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        
        Public Shared ReadOnly Property TipoLOGColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        
        Public Shared ReadOnly Property RegistoLOGColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        
        Public Shared ReadOnly Property AnexoLOGColumn() As TableSchema.TableColumn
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
                ' Index 8 is the ninth and last column added, ModifiedBy.
                Return Schema.Columns(8)
            End Get
        End Property
        
        #End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column names passed to GetColumnValue and SetColumnValue. Each must equal a
		''' ColumnName set in GetTableSchema, or the property reads and writes will not reach that
		''' column.
		''' </summary>
		Public Structure Columns
			 Dim x As Integer 
			 Public Shared PK_LOG As String = "PK_LOG"
			 Public Shared AnoEconomico As String = "AnoEconomico"
			 Public Shared TipoLOG As String = "TipoLOG"
			 Public Shared RegistoLOG As String = "RegistoLOG"
			 Public Shared AnexoLOG As String = "AnexoLOG"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			
		End Structure
		
		#End Region
	End Class
End Namespace
