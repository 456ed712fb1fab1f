' Maps the M_CompromissosInventarioValores table onto a SubSonic ActiveRecord class, where each
' instance holds one row's column values and shared members describe the table. A shared schema is
' built on first use, stored in BaseSchema and registered with the "SubSonicProviderContabilidade"
' provider. Every constructor, the Schema property and CreateQuery pass through that step before
' the table is touched. Typed properties read and write row values by the names in the Columns
' structure, turning database nulls into 0 or 1 January 1900, and companion HasValue properties
' expose and control the null state. Shared Insert and Update build a record from a full set of
' values and save it under the current user's name.
Option Strict Off
Option Explicit On
Imports System
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' Active record for the M_CompromissosInventarioValores table.
''' </summary>
<Serializable> _
Public Class M_CompromissosInventarioValores
        Inherits ActiveRecord(Of M_CompromissosInventarioValores)
#Region ".ctors and Default Settings"
        
        ''' <summary>
        ''' Builds an empty new row. SetSQLProps runs first so the schema exists before SetDefaults
        ''' and MarkNew work on columns, and MarkNew leaves the record flagged as new so a later
        ''' Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' With useDatabaseDefaults True, ForceDefaults is used in place of InitSetDefaults. With
        ''' False, neither default step runs, unlike in the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Thin wrapper so the parameterless and loading constructors apply the base class defaults
        ''' in the same way before any values are loaded over them.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults
        End Sub
        
        ''' <summary>
        ''' Loads an existing row by its primary key value. Defaults are set first and then replaced
        ''' by what LoadByKey reads, and MarkNew is not called on this path.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by matching one named column against a value, for example Columns.NumInv with 12.
        ''' Taking names from the Columns structure keeps them in step with the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Shared because the schema belongs to the type, not to an instance. Repeated calls do no
        ''' extra work, since GetTableSchema returns at once when IsSchemaInitialized is already
        ''' true.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region
        
#Region ".Props"
        
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Builds the schema lazily when the type is reached through a shared member before
                ' any constructor has run, such as CreateQuery or a typed column accessor.
                If BaseSchema Is Nothing Then
                    SetSQLProps
                End If
                Return BaseSchema
            End Get
        End Property
        
	Private Shared Sub GetTableSchema()
	' This guard makes the build run once per type; later calls reuse BaseSchema and skip both the
	' column setup and the provider registration.
	If (Not IsSchemaInitialized) Then
		'Schema declaration
		Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_CompromissosInventarioValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
		' Columns are added in a fixed order that the typed column accessors rely on by index,
		' from PK_CompromissosInventarioValores at 0 to ValorIva at 15. Inserting or reordering a
		' column here shifts every later index.
		schemaTable.Columns = New TableSchema.TableColumnCollection()
		schemaTable.SchemaName = "dbo"
		'columns
		
		Dim colvarPKCompromissosInventarioValores As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		' This is the only non-nullable column. AutoIncrement means the database assigns the value
		' on insert, which is why Insert never sets it and its property reads a plain Integer.
		colvarPKCompromissosInventarioValores.ColumnName = "PK_CompromissosInventarioValores"
		colvarPKCompromissosInventarioValores.DataType = DbType.Int32
		colvarPKCompromissosInventarioValores.MaxLength = 0
		colvarPKCompromissosInventarioValores.AutoIncrement = true
		colvarPKCompromissosInventarioValores.IsNullable = False
		colvarPKCompromissosInventarioValores.IsPrimaryKey = true
		colvarPKCompromissosInventarioValores.IsForeignKey = false
		colvarPKCompromissosInventarioValores.IsReadOnly = false
		schemaTable.Columns.Add(colvarPKCompromissosInventarioValores)
		
		' Every remaining column is nullable and has IsForeignKey False, so the schema declares no
		' relations, including for the FK-prefixed columns.
		Dim colvarFKCompromissosInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarFKCompromissosInventario.ColumnName = "FK_CompromissosInventario"
		colvarFKCompromissosInventario.DataType = DbType.Int32
		colvarFKCompromissosInventario.MaxLength = 0
		colvarFKCompromissosInventario.AutoIncrement = false
		colvarFKCompromissosInventario.IsNullable = true
		colvarFKCompromissosInventario.IsPrimaryKey = false
		colvarFKCompromissosInventario.IsForeignKey = false
		colvarFKCompromissosInventario.IsReadOnly = false
		schemaTable.Columns.Add(colvarFKCompromissosInventario)
		
		Dim colvarPKEncargoProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarPKEncargoProduto.ColumnName = "PK_EncargoProduto"
		colvarPKEncargoProduto.DataType = DbType.Int32
		colvarPKEncargoProduto.MaxLength = 0
		colvarPKEncargoProduto.AutoIncrement = false
		colvarPKEncargoProduto.IsNullable = true
		colvarPKEncargoProduto.IsPrimaryKey = false
		colvarPKEncargoProduto.IsForeignKey = false
		colvarPKEncargoProduto.IsReadOnly = false
		schemaTable.Columns.Add(colvarPKEncargoProduto)
		
		' The AnsiString lengths recorded in the schema are 50 characters here, 250 for the three
		' By columns and 255 for NomeProduto.
		Dim colvarClPatrimonial As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarClPatrimonial.ColumnName = "ClPatrimonial"
		colvarClPatrimonial.DataType = DbType.AnsiString
		colvarClPatrimonial.MaxLength = 50
		colvarClPatrimonial.AutoIncrement = false
		colvarClPatrimonial.IsNullable = true
		colvarClPatrimonial.IsPrimaryKey = false
		colvarClPatrimonial.IsForeignKey = false
		colvarClPatrimonial.IsReadOnly = false
		schemaTable.Columns.Add(colvarClPatrimonial)
		
		Dim colvarNumInv As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarNumInv.ColumnName = "NumInv"
		colvarNumInv.DataType = DbType.Int32
		colvarNumInv.MaxLength = 0
		colvarNumInv.AutoIncrement = false
		colvarNumInv.IsNullable = true
		colvarNumInv.IsPrimaryKey = false
		colvarNumInv.IsForeignKey = false
		colvarNumInv.IsReadOnly = false
		schemaTable.Columns.Add(colvarNumInv)
		
		Dim colvarFkInv As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarFkInv.ColumnName = "FkInv"
		colvarFkInv.DataType = DbType.Int32
		colvarFkInv.MaxLength = 0
		colvarFkInv.AutoIncrement = false
		colvarFkInv.IsNullable = true
		colvarFkInv.IsPrimaryKey = false
		colvarFkInv.IsForeignKey = false
		colvarFkInv.IsReadOnly = false
		schemaTable.Columns.Add(colvarFkInv)
		
		' The three DateTime audit columns, CreatedOn, ModifiedOn and DeletedOn, each pair with an
		' AnsiString By column that holds a user name.
		Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarCreatedOn.ColumnName = "CreatedOn"
		colvarCreatedOn.DataType = DbType.DateTime
		colvarCreatedOn.MaxLength = 0
		colvarCreatedOn.AutoIncrement = false
		colvarCreatedOn.IsNullable = true
		colvarCreatedOn.IsPrimaryKey = false
		colvarCreatedOn.IsForeignKey = false
		colvarCreatedOn.IsReadOnly = false
		schemaTable.Columns.Add(colvarCreatedOn)
		
		Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarCreatedBy.ColumnName = "CreatedBy"
		colvarCreatedBy.DataType = DbType.AnsiString
		colvarCreatedBy.MaxLength = 250
		colvarCreatedBy.AutoIncrement = false
		colvarCreatedBy.IsNullable = true
		colvarCreatedBy.IsPrimaryKey = false
		colvarCreatedBy.IsForeignKey = false
		colvarCreatedBy.IsReadOnly = false
		schemaTable.Columns.Add(colvarCreatedBy)
		
		Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarModifiedOn.ColumnName = "ModifiedOn"
		colvarModifiedOn.DataType = DbType.DateTime
		colvarModifiedOn.MaxLength = 0
		colvarModifiedOn.AutoIncrement = false
		colvarModifiedOn.IsNullable = true
		colvarModifiedOn.IsPrimaryKey = false
		colvarModifiedOn.IsForeignKey = false
		colvarModifiedOn.IsReadOnly = false
		schemaTable.Columns.Add(colvarModifiedOn)
		
		Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarModifiedBy.ColumnName = "ModifiedBy"
		colvarModifiedBy.DataType = DbType.AnsiString
		colvarModifiedBy.MaxLength = 250
		colvarModifiedBy.AutoIncrement = false
		colvarModifiedBy.IsNullable = true
		colvarModifiedBy.IsPrimaryKey = false
		colvarModifiedBy.IsForeignKey = false
		colvarModifiedBy.IsReadOnly = false
		schemaTable.Columns.Add(colvarModifiedBy)
		
		Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarDeletedOn.ColumnName = "DeletedOn"
		colvarDeletedOn.DataType = DbType.DateTime
		colvarDeletedOn.MaxLength = 0
		colvarDeletedOn.AutoIncrement = false
		colvarDeletedOn.IsNullable = true
		colvarDeletedOn.IsPrimaryKey = false
		colvarDeletedOn.IsForeignKey = false
		colvarDeletedOn.IsReadOnly = false
		schemaTable.Columns.Add(colvarDeletedOn)
		
		Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarDeletedBy.ColumnName = "DeletedBy"
		colvarDeletedBy.DataType = DbType.AnsiString
		colvarDeletedBy.MaxLength = 250
		colvarDeletedBy.AutoIncrement = false
		colvarDeletedBy.IsNullable = true
		colvarDeletedBy.IsPrimaryKey = false
		colvarDeletedBy.IsForeignKey = false
		colvarDeletedBy.IsReadOnly = false
		schemaTable.Columns.Add(colvarDeletedBy)
		
		Dim colvarNomeProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarNomeProduto.ColumnName = "NomeProduto"
		colvarNomeProduto.DataType = DbType.AnsiString
		colvarNomeProduto.MaxLength = 255
		colvarNomeProduto.AutoIncrement = false
		colvarNomeProduto.IsNullable = true
		colvarNomeProduto.IsPrimaryKey = false
		colvarNomeProduto.IsForeignKey = false
		colvarNomeProduto.IsReadOnly = false
		schemaTable.Columns.Add(colvarNomeProduto)
		
		' PrecoSIva, QT and ValorIva are DbType.Double, so their properties use binary floating
		' point rather than a decimal type.
		Dim colvarPrecoSIva As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarPrecoSIva.ColumnName = "PrecoSIva"
		colvarPrecoSIva.DataType = DbType.Double
		colvarPrecoSIva.MaxLength = 0
		colvarPrecoSIva.AutoIncrement = false
		colvarPrecoSIva.IsNullable = true
		colvarPrecoSIva.IsPrimaryKey = false
		colvarPrecoSIva.IsForeignKey = false
		colvarPrecoSIva.IsReadOnly = false
		schemaTable.Columns.Add(colvarPrecoSIva)
		
		Dim colvarQT As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarQT.ColumnName = "QT"
		colvarQT.DataType = DbType.Double
		colvarQT.MaxLength = 0
		colvarQT.AutoIncrement = false
		colvarQT.IsNullable = true
		colvarQT.IsPrimaryKey = false
		colvarQT.IsForeignKey = false
		colvarQT.IsReadOnly = false
		schemaTable.Columns.Add(colvarQT)
		
		Dim colvarValorIva As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
		colvarValorIva.ColumnName = "ValorIva"
		colvarValorIva.DataType = DbType.Double
		colvarValorIva.MaxLength = 0
		colvarValorIva.AutoIncrement = false
		colvarValorIva.IsNullable = true
		colvarValorIva.IsPrimaryKey = false
		colvarValorIva.IsForeignKey = false
		colvarValorIva.IsReadOnly = false
		schemaTable.Columns.Add(colvarValorIva)
		
		' BaseSchema is assigned before the provider call, so from here on the Schema property and
		' the typed column accessors read this same table object.
		BaseSchema = schemaTable
		'add this schema to the provider
		'so we can query it later
		DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_CompromissosInventarioValores",schemaTable)
	End If
End Sub
#End Region
		
	#Region "Schema Accessor"
		''' <summary>
		''' Builds a Query over this table. Going through Schema ensures the schema is initialized
		''' before the query uses it.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
	#End Region
		
#Region "Props"
  
		''' <summary>
		''' The key never holds null, so it reads GetColumnValue(Of Integer) directly and has no
		''' HasValue companion.
		''' </summary>
		<XmlAttribute("PK_CompromissosInventarioValores")> _
		Public Property PK_CompromissosInventarioValores() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_CompromissosInventarioValores)
			End Get
			Set
				SetColumnValue(Columns.PK_CompromissosInventarioValores, value)
			End Set
			End Property
		<XmlAttribute("FK_CompromissosInventario")> _
		Public Property FK_CompromissosInventario() As Integer
			Get
				' A null column comes back as an empty Integer?, which this getter turns into 0.
				' Callers that must tell null apart from a stored 0 read
				' FK_CompromissosInventarioHasValue.
				Dim returnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CompromissosInventario)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_CompromissosInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps these flags out of serialized XML. A null value therefore serializes
		''' through the main property as 0 and deserializes as 0, not as null.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_CompromissosInventarioHasValue() As Boolean
			Get
				' Reads the raw Integer? rather than the main property, so it reports the real
				' null state that the main getter hides behind 0.
				If GetColumnValue(Of Integer?)(Columns.FK_CompromissosInventario).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CompromissosInventario)
				' False writes Nothing, making the column null. True on a null column writes 0,
				' and True on a column that already holds a value leaves it alone. For example,
				' with the column at 7, True keeps 7, False clears it, and a later True gives 0.
				If Not value Then
					SetColumnValue(Columns.FK_CompromissosInventario, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.FK_CompromissosInventario, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Same null-to-0 pattern as FK_CompromissosInventario; through this getter, a null and a
		''' stored 0 look the same.
		''' </summary>
		<XmlAttribute("PK_EncargoProduto")> _
		Public Property PK_EncargoProduto() As Integer
			Get
				Dim returnValue As Integer? = GetColumnValue(Of Integer?)(Columns.PK_EncargoProduto)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.PK_EncargoProduto, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property PK_EncargoProdutoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.PK_EncargoProduto).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.PK_EncargoProduto)
				If Not value Then
					SetColumnValue(Columns.PK_EncargoProduto, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.PK_EncargoProduto, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Strings are reference types, so this property and the other string properties pass
		''' values through unchanged and have no HasValue companion.
		''' </summary>
		<XmlAttribute("ClPatrimonial")> _
		Public Property ClPatrimonial() As String
			Get
				Return GetColumnValue(Of String)(Columns.ClPatrimonial)
			End Get
			Set
				SetColumnValue(Columns.ClPatrimonial, value)
			End Set
		End Property
		
		''' <summary>
		''' NumInv and FkInv follow the same Integer? pattern, with a HasValue companion that clears
		''' the column to null or fills it with 0.
		''' </summary>
		<XmlAttribute("NumInv")> _
		Public Property NumInv() As Integer
			Get
				Dim returnValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumInv)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.NumInv, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property NumInvHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.NumInv).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumInv)
				If Not value Then
					SetColumnValue(Columns.NumInv, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.NumInv, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("FkInv")> _
		Public Property FkInv() As Integer
			Get
				Dim returnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FkInv)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FkInv, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property FkInvHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.FkInv).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FkInv)
				If Not value Then
					SetColumnValue(Columns.FkInv, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.FkInv, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As Date
			Get
				' A null date reads as 1 January 1900 at midnight, so code that compares or
				' displays CreatedOn should check CreatedOnHasValue first.
				Dim returnValue as nullable(of DateTime) = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not returnValue.HasValue Then
					return new DateTime(1900, 1, 1)
				Else
					return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					' Turning the flag on for a null date writes the same 1 January 1900 the
					' getter returns for null. The main property then reads the same date as
					' before, while CreatedOnHasValue changes from False to True.
					SetColumnValue(Columns.CreatedOn, new DateTime(1900, 1, 1))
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
		Public Property ModifiedOn() As Date
			Get
				Dim returnValue as nullable(of DateTime) = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not returnValue.HasValue Then
					return new DateTime(1900, 1, 1)
				Else
					return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.ModifiedOn, new DateTime(1900, 1, 1))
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
		
		''' <summary>
		''' DeletedOn and DeletedBy are ordinary columns in this class. Nothing here filters rows by
		''' them, and Update writes whatever values it is given.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As Date
			Get
				Dim returnValue as nullable(of DateTime) = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not returnValue.HasValue Then
					return new DateTime(1900, 1, 1)
				Else
					return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.DeletedOn, new DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		<XmlAttribute("NomeProduto")> _
		Public Property NomeProduto() As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeProduto)
			End Get
			Set
				SetColumnValue(Columns.NomeProduto, value)
			End Set
		End Property
		
		''' <summary>
		''' The three Double properties follow the Integer pattern: null reads as 0, and switching
		''' the HasValue companion on for a null column writes 0.
		''' </summary>
		<XmlAttribute("PrecoSIva")> _
		Public Property PrecoSIva() As Double
			Get
				Dim returnValue As Double? = GetColumnValue(Of Double?)(Columns.PrecoSIva)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.PrecoSIva, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property PrecoSIvaHasValue() As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.PrecoSIva).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Double? = GetColumnValue(Of Double?)(Columns.PrecoSIva)
				If Not value Then
					SetColumnValue(Columns.PrecoSIva, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.PrecoSIva, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("QT")> _
		Public Property QT() As Double
			Get
				Dim returnValue As Double? = GetColumnValue(Of Double?)(Columns.QT)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.QT, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property QTHasValue() As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.QT).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Double? = GetColumnValue(Of Double?)(Columns.QT)
				If Not value Then
					SetColumnValue(Columns.QT, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.QT, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("ValorIva")> _
		Public Property ValorIva() As Double
			Get
				Dim returnValue As Double? = GetColumnValue(Of Double?)(Columns.ValorIva)
				If Not returnValue.HasValue Then
					Return 0
				Else
					Return returnValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorIva, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorIvaHasValue() As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.ValorIva).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim currentValue As Double? = GetColumnValue(Of Double?)(Columns.ValorIva)
				If Not value Then
					SetColumnValue(Columns.ValorIva, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.ValorIva, 0)
				End If
			End Set
		End Property
		
#End Region

		
		
		'no foreign key tables defined (0)
		
        
        
        '/// <summary>
		'/// Inserts a record, can be used with the Object Query Builder
		'/// </summary>
		Public Shared Sub Insert(varFK_CompromissosInventario As Integer,varPK_EncargoProduto As Integer,varClPatrimonial As String,varNumInv As Integer,varFkInv As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String,varNomeProduto As String,varPrecoSIva As Double,varQT As Double,varValorIva As Double)
			' Sets every non-key column from the parameters and saves a new row. The Integer,
			' DateTime and Double parameters cannot be null, so this path cannot leave those
			' columns null; passing DateTime's default stores 1 January of year 1.
			Dim item As  New M_CompromissosInventarioValores()
			
			item.FK_CompromissosInventario = varFK_CompromissosInventario
			
			item.PK_EncargoProduto = varPK_EncargoProduto
			
			item.ClPatrimonial = varClPatrimonial
			
			item.NumInv = varNumInv
			
			item.FkInv = varFkInv
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			item.NomeProduto = varNomeProduto
			
			item.PrecoSIva = varPrecoSIva
			
			item.QT = varQT
			
			item.ValorIva = varValorIva
			
			' The user name passed to Save comes from the web request's user when an ASP.NET
			' context exists, and otherwise from the current thread's principal.
			If (System.Web.HttpContext.Current IsNot Nothing) Then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If 
		End Sub
		
		'/// <summary>
		'/// Updates a record, can be used with the Object Query Builder
		'/// </summary>
		Public Shared Sub Update(varPK_CompromissosInventarioValores As Integer,varFK_CompromissosInventario As Integer,varPK_EncargoProduto As Integer,varClPatrimonial As String,varNumInv As Integer,varFkInv As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String,varNomeProduto As String,varPrecoSIva As Double,varQT As Double,varValorIva As Double)
			' Builds a fresh record instead of loading the stored row, so every column is
			' overwritten with the given values, audit columns included. A stored CreatedOn
			' survives only if the caller passes it back in.
			Dim item As  New M_CompromissosInventarioValores()
			
			' The key picks which row Save writes, so it must match an existing
			' PK_CompromissosInventarioValores.
			item.PK_CompromissosInventarioValores = varPK_CompromissosInventarioValores

			item.FK_CompromissosInventario = varFK_CompromissosInventario
			
			item.PK_EncargoProduto = varPK_EncargoProduto
			
			item.ClPatrimonial = varClPatrimonial
			
			item.NumInv = varNumInv
			
			item.FkInv = varFkInv
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
			item.NomeProduto = varNomeProduto
			
			item.PrecoSIva = varPrecoSIva
			
			item.QT = varQT
			
			item.ValorIva = varValorIva
			
		' The constructor called MarkNew, so without clearing IsNew here, Save would try to insert
		' a row with the given key instead of updating the existing one.
		item.IsNew = False
		If (System.Web.HttpContext.Current IsNot Nothing) Then
		    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
		    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If 
		End Sub
	
#Region "Typed Columns"
			
		''' <summary>
		''' Each accessor returns a column by its position in the schema built above; for example,
		''' ValorIvaColumn is index 15, the sixteenth column added. These indexes and the add order
		''' must stay in step.
		''' </summary>
		Public Shared ReadOnly Property PK_CompromissosInventarioValoresColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_CompromissosInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property PK_EncargoProdutoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClPatrimonialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumInvColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property FkInvColumn() As TableSchema.TableColumn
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
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeProdutoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property PrecoSIvaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property QTColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorIvaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
#End Region	
#Region "Columns Struct"
	''' <summary>
	''' Holds the column names as shared strings so properties, loaders and queries refer to columns
	''' without repeating literals. Each string must equal the ColumnName set in GetTableSchema, or
	''' lookups by that name fail to match a column.
	''' </summary>
	Public Structure Columns
		
		 ''' <summary>
		 ''' Visual Basic requires a structure to declare at least one instance member variable, and
		 ''' shared fields do not count, so this field keeps the structure valid.
		 ''' </summary>
		 Dim x As Integer
		Public Shared PK_CompromissosInventarioValores As String = "PK_CompromissosInventarioValores"
		Public Shared FK_CompromissosInventario As String = "FK_CompromissosInventario"
		Public Shared PK_EncargoProduto As String = "PK_EncargoProduto"
		Public Shared ClPatrimonial As String = "ClPatrimonial"
		Public Shared NumInv As String = "NumInv"
		Public Shared FkInv As String = "FkInv"
		Public Shared CreatedOn As String = "CreatedOn"
		Public Shared CreatedBy As String = "CreatedBy"
		Public Shared ModifiedOn As String = "ModifiedOn"
		Public Shared ModifiedBy As String = "ModifiedBy"
		Public Shared DeletedOn As String = "DeletedOn"
		Public Shared DeletedBy As String = "DeletedBy"
		Public Shared NomeProduto As String = "NomeProduto"
		Public Shared PrecoSIva As String = "PrecoSIva"
		Public Shared QT As String = "QT"
		Public Shared ValorIva As String = "ValorIva"
	End Structure
		
#End Region

End Class
End Namespace
