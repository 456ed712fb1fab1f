Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Web.HttpContext

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_DemonstracaoResultadoPOCValor table.
''' </summary>
<Serializable()> _
Public Class M_DemonstracaoResultadoPOCValor
    Inherits ActiveRecord(Of M_DemonstracaoResultadoPOCValor)
    
    ''' <summary>
    ''' Creates a blank record: the schema is set up first so SetDefaults has columns to work on,
    ''' then MarkNew flags the object as new so a later Save inserts a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults; with True it calls
    ''' ForceDefaults instead, and with False no defaults are applied before the record is marked
    ''' new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Used by the parameterless, key and column-value constructors; the useDatabaseDefaults
    ''' constructor bypasses it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults
    End Sub
    
    ''' <summary>
    ''' Loads an existing row by primary key; schema and defaults are set up before LoadByKey fills
    ''' the columns from the database.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads the row whose columnName column equals columnValue; columnName should be one of the
    ''' Columns constants so it matches a schema column name.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Only delegates to GetTableSchema, which returns early once the schema exists, so calling
    ''' this from every constructor does no extra work after the first time.
    ''' </summary>
    Protected Overloads Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
    ''' <summary>
    ''' Lazy accessor used by CreateQuery and the typed column properties; the first read builds the
    ''' schema even if no instance has been constructed yet.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps
            End If
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the column list only while IsSchemaInitialized is False, so all instances share one
    ''' schema. The order of the Columns.Add calls fixes positions 0 to 10, which the typed column
    ''' properties read by index.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_DemonstracaoResultadoPOCValor", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPK_DemonstracaoResultadoPOCValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPK_DemonstracaoResultadoPOCValor.ColumnName = "PK_DemonstracaoResultadoPOCValor"
            colvarPK_DemonstracaoResultadoPOCValor.DataType = DbType.Int32
            colvarPK_DemonstracaoResultadoPOCValor.MaxLength = 0
            ' The key is generated by the database and cannot be null, so Insert never assigns it;
            ' only Update sets it, to pick the row to overwrite.
            colvarPK_DemonstracaoResultadoPOCValor.AutoIncrement = true
            colvarPK_DemonstracaoResultadoPOCValor.IsNullable = false
            colvarPK_DemonstracaoResultadoPOCValor.IsPrimaryKey = true
            colvarPK_DemonstracaoResultadoPOCValor.IsForeignKey = false
            colvarPK_DemonstracaoResultadoPOCValor.IsReadOnly = false
            
            schema.Columns.Add(colvarPK_DemonstracaoResultadoPOCValor)
            
            Dim colvarFK_DemonstracaoResultadoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_DemonstracaoResultadoPOC.ColumnName = "FK_DemonstracaoResultadoPOC"
            colvarFK_DemonstracaoResultadoPOC.DataType = DbType.Int32
            colvarFK_DemonstracaoResultadoPOC.MaxLength = 0
            colvarFK_DemonstracaoResultadoPOC.AutoIncrement = false
            ' Nullable: the FK_DemonstracaoResultadoPOC property reads a null here as 0, and
            ' FK_DemonstracaoResultadoPOCHasValue is the way to tell the two apart.
            colvarFK_DemonstracaoResultadoPOC.IsNullable = true
            colvarFK_DemonstracaoResultadoPOC.IsPrimaryKey = false
            colvarFK_DemonstracaoResultadoPOC.IsForeignKey = false
            colvarFK_DemonstracaoResultadoPOC.IsReadOnly = false
            
            schema.Columns.Add(colvarFK_DemonstracaoResultadoPOC)
            
            Dim colvarTipoResultado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoResultado.ColumnName = "TipoResultado"
            ' Text columns are non-Unicode AnsiString with a declared length of 50 here and for
            ' LinhaRegisto, and 100 for ContaPOC and the two audit user-name columns.
            colvarTipoResultado.DataType = DbType.AnsiString
            colvarTipoResultado.MaxLength = 50
            colvarTipoResultado.AutoIncrement = false
            colvarTipoResultado.IsNullable = true
            colvarTipoResultado.IsPrimaryKey = false
            colvarTipoResultado.IsForeignKey = false
            colvarTipoResultado.IsReadOnly = false
            
            schema.Columns.Add(colvarTipoResultado)
            
            Dim colvarLinhaRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarLinhaRegisto.ColumnName = "LinhaRegisto"
            colvarLinhaRegisto.DataType = DbType.AnsiString
            colvarLinhaRegisto.MaxLength = 50
            colvarLinhaRegisto.AutoIncrement = false
            colvarLinhaRegisto.IsNullable = true
            colvarLinhaRegisto.IsPrimaryKey = false
            colvarLinhaRegisto.IsForeignKey = false
            colvarLinhaRegisto.IsReadOnly = false
            
            schema.Columns.Add(colvarLinhaRegisto)
            
            Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaPOC.ColumnName = "ContaPOC"
            colvarContaPOC.DataType = DbType.AnsiString
            colvarContaPOC.MaxLength = 100
            colvarContaPOC.AutoIncrement = false
            colvarContaPOC.IsNullable = true
            colvarContaPOC.IsPrimaryKey = false
            colvarContaPOC.IsForeignKey = false
            colvarContaPOC.IsReadOnly = false
            
            schema.Columns.Add(colvarContaPOC)
            
            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            ' Both amount columns are Double and nullable; their getters turn null into 0.
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = false
            colvarValor.IsNullable = true
            colvarValor.IsPrimaryKey = false
            colvarValor.IsForeignKey = false
            colvarValor.IsReadOnly = false
            
            schema.Columns.Add(colvarValor)
            
            Dim colvarValorAnoAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorAnoAnterior.ColumnName = "ValorAnoAnterior"
            colvarValorAnoAnterior.DataType = DbType.Double
            colvarValorAnoAnterior.MaxLength = 0
            colvarValorAnoAnterior.AutoIncrement = false
            colvarValorAnoAnterior.IsNullable = true
            colvarValorAnoAnterior.IsPrimaryKey = false
            colvarValorAnoAnterior.IsForeignKey = false
            colvarValorAnoAnterior.IsReadOnly = false
            
            schema.Columns.Add(colvarValorAnoAnterior)
            
            ' The audit columns are all nullable; the date getters turn null into a fixed sentinel
            ' date, not DateTime.MinValue.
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
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarModifiedBy)
            
            ' BaseSchema is assigned before registration, so Schema returns this same instance
            ' from now on instead of rebuilding it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_DemonstracaoResultadoPOCValor",schema)
        End If
    End Sub
    
    ''' <summary>
    ''' Reading Schema here builds the schema if needed, so a query can be started before any
    ''' instance exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
    
#Region "Table Structure"

    ''' <summary>
    ''' Key column, serialized as an XML attribute named after the column.
    ''' </summary>
    <XmlAttribute("PK_DemonstracaoResultadoPOCValor")> _
    Public Property PK_DemonstracaoResultadoPOCValor As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DemonstracaoResultadoPOCValor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DemonstracaoResultadoPOCValor, value)
        End Set
    End Property
    
    <XmlAttribute("FK_DemonstracaoResultadoPOC")> _
    Public Property FK_DemonstracaoResultadoPOC As Integer
        Get
            ' GetColumnValue returns a nullable Integer; a null column yields 0, so a row with no
            ' value and a row holding 0 read the same through this property.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_DemonstracaoResultadoPOC)
            If Not columnValueVar.HasValue = True Then
                Return 0
            Else
                return columnValueVar.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any Integer, including 0, is stored as a real value; to store null, set
            ' FK_DemonstracaoResultadoPOCHasValue to False.
            SetColumnValue(Columns.FK_DemonstracaoResultadoPOC, value)
        End Set
    End Property
  
    ''' <summary>
    ''' XmlIgnore keeps this helper out of the serialized form; only the column property itself is
    ''' written.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_DemonstracaoResultadoPOCHasValue As boolean
        Get
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_DemonstracaoResultadoPOC)
            If Not columnValueVar.HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As boolean)
            ' False clears the column to null. True writes 0 only when the column is currently
            ' null, so an existing value such as 42 is left unchanged.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_DemonstracaoResultadoPOC)
            If Not value Then
                SetColumnValue(Columns.FK_DemonstracaoResultadoPOC, Nothing)
            Else
                ' In this branch value is already True, so only the HasValue test decides whether
                ' 0 is written.
                If value And Not columnValueVar.HasValue Then
                    SetColumnValue(Columns.FK_DemonstracaoResultadoPOC,0)
                End If
            End If
        End Set
    End Property
    
    <XmlAttribute("TipoResultado")> _
    Public Property TipoResultado As String
        Get
            ' String columns hand back Nothing for null with no substitute, so they need no
            ' HasValue companion.
            Return GetColumnValue(Of String)(Columns.TipoResultado)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoResultado, value)
        End Set
    End Property
    
    <XmlAttribute("LinhaRegisto")> _
    Public Property LinhaRegisto As String
        Get
            Return GetColumnValue(Of String)(Columns.LinhaRegisto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.LinhaRegisto, value)
        End Set
    End Property
    
    <XmlAttribute("ContaPOC")> _
    Public Property ContaPOC As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaPOC)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ContaPOC, value)
        End Set
    End Property
    
    <XmlAttribute("Valor")> _
    Public Property Valor As Double
        Get
            ' Null reads as 0. For example, a row with Valor NULL gives Valor = 0 and
            ' ValorHasValue = False, while a stored 0 gives Valor = 0 and ValorHasValue = True.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
            If Not columnValueVar.HasValue = True Then
                Return 0
            Else
                return columnValueVar.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property ValorHasValue As boolean
        Get
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
            If Not columnValueVar.HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As boolean)
            ' Same rule as FK_DemonstracaoResultadoPOCHasValue: False stores null, and True stores
            ' 0 only when the column is currently null.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            Else
                If value And Not columnValueVar.HasValue Then
                    SetColumnValue(Columns.Valor,0)
                End If
            End If
        End Set
    End Property
    
    <XmlAttribute("ValorAnoAnterior")> _
    Public Property ValorAnoAnterior As Double
        Get
            ' Null reads as 0, exactly as for Valor; use ValorAnoAnteriorHasValue to tell a
            ' missing amount from a zero one.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAnoAnterior)
            If Not columnValueVar.HasValue = True Then
                Return 0
            Else
                return columnValueVar.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAnoAnterior, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property ValorAnoAnteriorHasValue As boolean
        Get
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAnoAnterior)
            If Not columnValueVar.HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As boolean)
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorAnoAnterior)
            If Not value Then
                SetColumnValue(Columns.ValorAnoAnterior, Nothing)
            Else
                If value And Not columnValueVar.HasValue Then
                    SetColumnValue(Columns.ValorAnoAnterior,0)
                End If
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            ' A null CreatedOn reads as the sentinel date, so code that compares dates should
            ' check CreatedOnHasValue first.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not columnValueVar.HasValue = True Then
                Return New System.DateTime(1900, 1, 1)
            Else
                return columnValueVar.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As boolean
        Get
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not columnValueVar.HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As boolean)
            ' True on a null column stores the same sentinel date the getter already returns, so
            ' the read value stays the same while the column stops being null.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And Not columnValueVar.HasValue Then
                    SetColumnValue(Columns.CreatedOn,New System.DateTime(1900, 1, 1))
                End If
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
    Public Property ModifiedOn As DateTime
        Get
            ' Same null handling as CreatedOn: a null reads as the sentinel date, and
            ' ModifiedOnHasValue distinguishes it from a stored date.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not columnValueVar.HasValue = True Then
                Return New System.DateTime(1900, 1, 1)
            Else
                return columnValueVar.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As boolean
        Get
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not columnValueVar.HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As boolean)
            ' False stores null; True stores the sentinel date only when the column is currently
            ' null, leaving an existing date untouched.
            Dim columnValueVar = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And Not columnValueVar.HasValue Then
                    SetColumnValue(Columns.ModifiedOn,New System.DateTime(1900, 1, 1))
                End If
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
    
    
    #Region "ObjectDataSource support"
    
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_DemonstracaoResultadoPOC As Integer,varTipoResultado As String,varLinhaRegisto As String,varContaPOC As String,varValor As Double,varValorAnoAnterior As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
        ' Starts from a new record, so defaults are applied, the object is marked new, and the key
        ' is left for the database to generate.
        Dim item As New M_DemonstracaoResultadoPOCValor()
        
        ' Every nullable column gets a plain value here, so rows created through Insert never hold
        ' null; for example, an FK argument of 0 is stored as 0, not null.
        item.FK_DemonstracaoResultadoPOC = varFK_DemonstracaoResultadoPOC
        
        item.TipoResultado = varTipoResultado
        
        item.LinhaRegisto = varLinhaRegisto
        
        item.ContaPOC = varContaPOC
        
        item.Valor = varValor
        
        item.ValorAnoAnterior = varValorAnoAnterior
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' Current is HttpContext.Current through the Imports. Inside a web request, the request
        ' user's name is passed to Save; outside one, the thread principal's name is used instead.
        If Not Current Is Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_DemonstracaoResultadoPOCValor As Integer,varFK_DemonstracaoResultadoPOC As Integer,varTipoResultado As String,varLinhaRegisto As String,varContaPOC As String,varValor As Double,varValorAnoAnterior As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
        ' Builds a fresh object rather than loading the existing row, so every column is
        ' overwritten with the given arguments, including the audit columns.
        Dim item As New M_DemonstracaoResultadoPOCValor()
        
        item.PK_DemonstracaoResultadoPOCValor = varPK_DemonstracaoResultadoPOCValor
        
        item.FK_DemonstracaoResultadoPOC = varFK_DemonstracaoResultadoPOC
        
        item.TipoResultado = varTipoResultado
        
        item.LinhaRegisto = varLinhaRegisto
        
        item.ContaPOC = varContaPOC
        
        item.Valor = varValor
        
        item.ValorAnoAnterior = varValorAnoAnterior
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' Clearing IsNew after the fields are filled makes Save update the row identified by
        ' varPK_DemonstracaoResultadoPOCValor instead of inserting a new one.
        item.IsNew = false
        If Not Current Is Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    #End Region
    
    
    #Region "Typed Columns"
    
    Public Shared ReadOnly Property PK_DemonstracaoResultadoPOCValorColumn() As TableSchema.TableColumn
        Get
            ' These indices follow the order of schema.Columns.Add in GetTableSchema; adding or
            ' moving a column there shifts every index after it.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_DemonstracaoResultadoPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property TipoResultadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property LinhaRegistoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorAnoAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
    #End Region
    
    
    #Region "Columns Struct"
    ''' <summary>
    ''' Column names as shared strings, used with GetColumnValue and SetColumnValue by the typed
    ''' properties; each must match a ColumnName set in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        
        Dim x As Integer
        Public Shared PK_DemonstracaoResultadoPOCValor As String = "PK_DemonstracaoResultadoPOCValor"
        Public Shared FK_DemonstracaoResultadoPOC As String = "FK_DemonstracaoResultadoPOC"
        Public Shared TipoResultado As String = "TipoResultado"
        Public Shared LinhaRegisto As String = "LinhaRegisto"
        Public Shared ContaPOC As String = "ContaPOC"
        Public Shared Valor As String = "Valor"
        Public Shared ValorAnoAnterior As String = "ValorAnoAnterior"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        
    End Structure
    
    #End Region
    
    
End Class
End Namespace
