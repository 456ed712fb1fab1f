' Maps the D_POCEASESetor table of the SubSonicProviderContabilidade data service to an
' ActiveRecord class, and declares a companion list type that can filter itself in memory. Each
' record constructor first builds or reuses a shared table schema, then applies defaults and
' either marks the record new or loads a row. Typed properties read and write column values
' through the base class, keyed by the strings in the Columns structure. Each nullable value-type
' column has a plain property that returns a fallback for null, plus a HasValue flag that reports
' or clears the null. Shared Insert and Update helpers assign every column and save under the
' current web or thread identity's name.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports System.Collections.Generic

Namespace DALContab


	''' <summary>
	''' Strongly-typed collection for the D_POCEASESetorCusto class.
	''' </summary>
    <Serializable()> _
	Partial Public Class D_POCEASESetorCustoCollection
        Inherits ActiveList(Of D_POCEASESetorCusto, D_POCEASESetorCustoCollection)
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Drops from this list, in place, each item that fails an Equals condition held by the
        ''' list, then returns the same list so calls can be chained. For example, with five items
        ''' and a condition Setor Equals 3, the items whose Setor is not 3 are removed and the rest
        ''' stay in their original order.
        ''' </summary>
        Public Function Filter() As D_POCEASESetorCustoCollection
            ' Walks from the last index down to zero, so removing item i never shifts the indices
            ' still to be visited. A forward loop would skip the element that slides into a
            ' removed slot.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_POCEASESetorCusto = Me(i)
                ' Each condition is tested in turn. One failing condition is enough to remove the
                ' item, so the conditions act as a logical AND.
                For Each Where As Where In Me.wheres
                    Dim remove As Boolean = False
                    ' The condition's column name is looked up as a public property name on the
                    ' item's runtime type. The code expects such a property to exist, because the
                    ' result is used without a null check.
                    Dim key = item.GetType.GetProperty(Where.ColumnName)
                    If key.CanRead Then
                        Dim val = key.GetValue(item, Nothing)
                        ' Only the Equals comparison is evaluated; a condition with any other
                        ' comparison leaves remove False and never drops an item. Object.Equals
                        ' treats two Nothing values as equal, so a null property matches a null
                        ' parameter.
                        Select Case Where.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, Where.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' Once the item is removed, the remaining conditions are skipped, so it is
                        ' never removed twice.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


	End Class

	''' <summary>
	''' An ActiveRecord class which can be used to manipulate data by mapping to the D_POCEASESetor table on the <i>SubSonicProviderContabilidade</i> Database.<br/>
	''' </summary>
    <Serializable()> _
    Partial Public Class D_POCEASESetor
        Inherits ActiveRecord(Of D_POCEASESetor)
		#Region ".ctors and Default Settings"

		''' <summary>
		''' Builds a blank record for insertion. The schema is prepared first so that SetDefaults
		''' has column definitions to read. MarkNew then makes a later Save insert a row rather than
		''' update one.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		''' <summary>
		''' Builds a blank record like the parameterless constructor, except that defaults come from
		''' the database through ForceDefaults, and only when the flag is True. With False, no
		''' defaults are applied before MarkNew.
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
		''' Loads an existing row by primary-key value. Defaults are set first and are then
		''' overwritten by the loaded values.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads a row by matching one column to a value. The column name is expected to be one of
		''' the strings in the Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Called at the start of every constructor and by Schema, so the table definition exists
		''' before any column value is read or written.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

        #End Region

        #Region "Schema Accessor"
        ''' <summary>
        ''' Gives shared code access to the table definition without creating a record. If the
        ''' schema is still missing, it is built on first access.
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
		''' Builds the column list for the table once per application domain. The
		''' IsSchemaInitialized guard keeps later constructor calls from rebuilding it or
		''' registering it again.
		''' </summary>
		Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEASESetor", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKPoceAseSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPKPoceAseSetor.ColumnName = "PK_PoceAseSetor"
                colvarPKPoceAseSetor.DataType = DbType.Int32
                colvarPKPoceAseSetor.MaxLength = 0
                colvarPKPoceAseSetor.AutoIncrement = True
                colvarPKPoceAseSetor.IsNullable = False
                colvarPKPoceAseSetor.IsPrimaryKey = True
                colvarPKPoceAseSetor.IsForeignKey = False
                colvarPKPoceAseSetor.IsReadOnly = False

                schema.Columns.Add(colvarPKPoceAseSetor)

                ' Each nullable column here has a plain property plus a HasValue companion,
                ' because the plain property cannot return null.
                Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoLetivo.ColumnName = "AnoLetivo"
                colvarAnoLetivo.DataType = DbType.Int32
                colvarAnoLetivo.MaxLength = 0
                colvarAnoLetivo.AutoIncrement = False
                colvarAnoLetivo.IsNullable = True
                colvarAnoLetivo.IsPrimaryKey = False
                colvarAnoLetivo.IsForeignKey = False
                colvarAnoLetivo.IsReadOnly = False

                schema.Columns.Add(colvarAnoLetivo)

                Dim colvarCodigoPOCESeguncoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoPOCESeguncoNivel.ColumnName = "CodigoPOCESeguncoNivel"
                ' AnsiString maps to non-Unicode text; MaxLength caps this code at 50 characters.
                ' Integer and date columns use a MaxLength of 0.
                colvarCodigoPOCESeguncoNivel.DataType = DbType.AnsiString
                colvarCodigoPOCESeguncoNivel.MaxLength = 50
                colvarCodigoPOCESeguncoNivel.AutoIncrement = False
                colvarCodigoPOCESeguncoNivel.IsNullable = True
                colvarCodigoPOCESeguncoNivel.IsPrimaryKey = False
                colvarCodigoPOCESeguncoNivel.IsForeignKey = False
                colvarCodigoPOCESeguncoNivel.IsReadOnly = False

                schema.Columns.Add(colvarCodigoPOCESeguncoNivel)

                Dim colvarSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSetor.ColumnName = "Setor"
                colvarSetor.DataType = DbType.Int32
                colvarSetor.MaxLength = 0
                colvarSetor.AutoIncrement = False
                colvarSetor.IsNullable = True
                colvarSetor.IsPrimaryKey = False
                colvarSetor.IsForeignKey = False
                colvarSetor.IsReadOnly = False

                schema.Columns.Add(colvarSetor)

                Dim colvarCodigoPOCSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoPOCSetor.ColumnName = "CodigoPOCSetor"
                colvarCodigoPOCSetor.DataType = DbType.AnsiString
                colvarCodigoPOCSetor.MaxLength = 50
                colvarCodigoPOCSetor.AutoIncrement = False
                colvarCodigoPOCSetor.IsNullable = True
                colvarCodigoPOCSetor.IsPrimaryKey = False
                colvarCodigoPOCSetor.IsForeignKey = False
                colvarCodigoPOCSetor.IsReadOnly = False

                schema.Columns.Add(colvarCodigoPOCSetor)

                ' The description and the audit user-name columns are limited to 100 characters.
                Dim colvarDescricaoSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricaoSetor.ColumnName = "DescricaoSetor"
                colvarDescricaoSetor.DataType = DbType.AnsiString
                colvarDescricaoSetor.MaxLength = 100
                colvarDescricaoSetor.AutoIncrement = False
                colvarDescricaoSetor.IsNullable = True
                colvarDescricaoSetor.IsPrimaryKey = False
                colvarDescricaoSetor.IsForeignKey = False
                colvarDescricaoSetor.IsReadOnly = False

                schema.Columns.Add(colvarDescricaoSetor)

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
                colvarCreatedBy.MaxLength = 100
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
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schema.Columns.Add(colvarModifiedBy)

                ' Storing the schema in BaseSchema is what makes IsSchemaInitialized true, which
                ' stops the column list from being built again on later calls.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEASESetor", schema)
            End If
        End Sub

        ''' <summary>
        ''' Starts an ad-hoc query on this table. It goes through Schema, so calling it before any
        ''' record exists still works.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

        #End Region

        #Region "Props"
        
        <XmlAttribute("PK_PoceAseSetor")> _
        Public Property PK_PoceAseSetor() As Integer
            Get
                ' The primary key is read as a plain Integer with no null fallback, because the
                ' column is declared not nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_PoceAseSetor)
            End Get
            Set
                SetColumnValue(Columns.PK_PoceAseSetor, value)
            End Set
        End Property
        
        
        <XmlAttribute("AnoLetivo")> _
        Public Property AnoLetivo() As Integer
            Get
                ' The column is read as a nullable Integer, and null is reported as 0. A stored 0
                ' and a null therefore look the same here; use AnoLetivoHasValue to tell them
                ' apart.
                Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.AnoLetivo, value)
            End Set

        End Property

        ''' <summary>
        ''' Reports whether AnoLetivo holds a value, and lets a caller clear it to null or make sure
        ''' it is non-null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoLetivoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo)
                ' Setting False writes a database null into the column.
                If Not value Then
                    SetColumnValue(Columns.AnoLetivo, Nothing)
                Else
                    ' Setting True writes 0 only when the column is currently null. An existing
                    ' value is kept, so setting True on 2015 leaves 2015 unchanged.
                    If value And val Is Nothing Then
                        SetColumnValue(Columns.AnoLetivo, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CodigoPOCESeguncoNivel")> _
        Public Property CodigoPOCESeguncoNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCESeguncoNivel)
            End Get
            Set
                SetColumnValue(Columns.CodigoPOCESeguncoNivel, value)
            End Set
        End Property
        
        
        <XmlAttribute("Setor")> _
        Public Property Setor() As Integer
            Get
                ' Same null-to-0 rule as AnoLetivo; SetorHasValue separates a null sector from a
                ' sector value of 0.
                Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Setor)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.Setor, value)
            End Set

        End Property

        ''' <summary>
        ''' Follows the same rules as AnoLetivoHasValue: False clears the column, True fills 0 only
        ''' if it is null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property SetorHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Setor) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Setor)
                If Not value Then
                    SetColumnValue(Columns.Setor, Nothing)
                Else
                    If value And val Is Nothing Then
                        SetColumnValue(Columns.Setor, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CodigoPOCSetor")> _
        Public Property CodigoPOCSetor() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCSetor)
            End Get
            Set
                SetColumnValue(Columns.CodigoPOCSetor, value)
            End Set
        End Property
        
        
        <XmlAttribute("DescricaoSetor")> _
        Public Property DescricaoSetor() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoSetor)
            End Get
            Set
                SetColumnValue(Columns.DescricaoSetor, value)
            End Set
        End Property
        
        
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null date is reported as 1 January 1900 rather than DateTime.MinValue. That
                ' fallback is the same value CreatedOnHasValue writes when it is set to True.
                Dim val = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.CreatedOn, value)
            End Set

        End Property

        ''' <summary>
        ''' False clears CreatedOn to null. True writes 1 January 1900 only if it is null, so an
        ''' existing date survives.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim val = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And val Is Nothing Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
        
        
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same 1900 fallback for null as CreatedOn.
                Dim val = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, value)
            End Set

        End Property

        ''' <summary>
        ''' Mirrors CreatedOnHasValue for ModifiedOn, including the 1900 fill value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set
                Dim val = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And val Is Nothing Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
        
        
        #End Region

		

		#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name keys used by every property getter and setter. Each string must
		''' match a ColumnName set in GetTableSchema, or the property would address a column the
		''' schema does not have.
		''' </summary>
		Public Structure Columns
		
			Dim x As Integer
			Public Shared PK_PoceAseSetor as String = "PK_PoceAseSetor"
			Public Shared AnoLetivo as String = "AnoLetivo"
			Public Shared CodigoPOCESeguncoNivel as String = "CodigoPOCESeguncoNivel"
			Public Shared Setor as String = "Setor"
			Public Shared CodigoPOCSetor as String = "CodigoPOCSetor"
			Public Shared DescricaoSetor as String = "DescricaoSetor"
			Public Shared CreatedOn as String = "CreatedOn"
			Public Shared CreatedBy as String = "CreatedBy"
			Public Shared ModifiedOn as String = "ModifiedOn"
			Public Shared ModifiedBy as String = "ModifiedBy"

		End Structure

		#End Region
		

        #Region "Shared Insert"

        ''' <summary>
        ''' Creates and saves a new row from the given values. There is no primary-key parameter,
        ''' because the database generates it.
        ''' </summary>
        Public Shared Sub Insert(varAnoLetivo as Integer , _
varCodigoPOCESeguncoNivel as String , _
varSetor as Integer , _
varCodigoPOCSetor as String , _
varDescricaoSetor as String , _
varCreatedOn as DateTime , _
varCreatedBy as String , _
varModifiedOn as DateTime , _
varModifiedBy as String )
	        ' The parameterless constructor is used, so defaults are applied and the record is
	        ' marked new. Save then performs an insert.
	        Dim item As New D_POCEASESetor()
	
            item.AnoLetivo = varAnoLetivo
            
            item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel
            
            item.Setor = varSetor
            
            item.CodigoPOCSetor = varCodigoPOCSetor
            
            item.DescricaoSetor = varDescricaoSetor
            
            ' Passing DateTime values through the plain properties always stores a non-null date,
            ' so nullable columns cannot be set to null through this helper.
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
        ' Inside a web request, the name of the request user's identity is passed to Save. Outside
        ' one, the current thread principal's name is passed instead.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

        End Sub
	
        #End Region

        #Region "Shared Update"
	
        ''' <summary>
        ''' Overwrites every column of the row with the given primary key. Any column not supplied
        ''' with its intended value is replaced by whatever argument is passed.
        ''' </summary>
        Public Shared Sub Update(varPK_PoceAseSetor as Integer , varAnoLetivo as Integer , _
varCodigoPOCESeguncoNivel as String , _
varSetor as Integer , _
varCodigoPOCSetor as String , _
varDescricaoSetor as String , _
varCreatedOn as DateTime , _
varCreatedBy as String , _
varModifiedOn as DateTime , _
varModifiedBy as String )
	        ' A fresh record is built rather than loaded, so no read of the existing row happens
	        ' before the write.
	        Dim item As New D_POCEASESetor()
            item.PK_PoceAseSetor = varPK_PoceAseSetor
               
            item.AnoLetivo = varAnoLetivo
            
            item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel
            
            item.Setor = varSetor
            
            item.CodigoPOCSetor = varCodigoPOCSetor
            
            item.DescricaoSetor = varDescricaoSetor
            
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
	        ' Clearing IsNew after MarkNew makes Save issue an update keyed by PK_PoceAseSetor
	        ' instead of an insert.
	        item.IsNew = False
	
        ' Uses the same identity rule as Insert: the request user when a web context exists,
        ' otherwise the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

        End Sub
	
        #End Region
	
		#Region "Columns Struct"
		
		''' <summary>
		''' The column accessors return schema columns by position: 0 is PK_PoceAseSetor and 9 is
		''' ModifiedBy. These positions match the order of the Add calls in GetTableSchema, so
		''' reordering those calls would make each accessor return the wrong column.
		''' </summary>
		Public Shared ReadOnly Property PK_PoceAseSetorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoPOCESeguncoNivelColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property SetorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoPOCSetorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoSetorColumn() As TableSchema.TableColumn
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
		
		#End Region
		
	End Class
End Namespace
