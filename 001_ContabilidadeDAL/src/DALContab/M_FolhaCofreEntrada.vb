' Maps the dbo table M_FolhaCofreEntrada to a SubSonic ActiveRecord class, with a matching list
' class. GetTableSchema builds the table schema once, stores it in BaseSchema and registers it
' with the SubSonicProviderContabilidade provider. Every constructor, the Schema property,
' CreateQuery and the typed column accessors pass through that build before they use the schema.
' The properties read and write column values by the names in the Columns structure, and they turn
' database nulls into 0 or 1 January 1900; each nullable column also has a HasValue flag. The
' shared Insert and Update methods fill a fresh instance and save it under the current web or
' thread user name, and the collection's Filter removes items in memory.
Imports SubSonic.Schema
Imports SubSonic
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports System.Runtime.CompilerServices


Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_FolhaCofreEntrada class.
''' </summary>
<Serializable()> _
Public Class M_FolhaCofreEntradaCollection
    Inherits ActiveList(Of M_FolhaCofreEntrada, M_FolhaCofreEntradaCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters an existing collection based on the set criteria.  This is an in-memory filter
    ''' </summary>
    ''' <returns>M_FolhaCofreEntradaCollection</returns>
    Public Function Filter() As M_FolhaCofreEntradaCollection
        ' Walks the list from the last index down, so removing the current item never shifts an
        ' item that has not been visited yet. The same instance is changed in place and returned.
        Dim i As Integer = Me.Count - 1
        Do While i >= 0
            Dim o As M_FolhaCofreEntrada = Me(i)
            ' Each stored where clause is checked in turn. The first clause that fails marks the
            ' item, and Exit For stops further checks, so an item is removed at most once.
            For Each w As SubSonic.Where In Me.wheres
                Dim shouldRemove As Boolean = False
                ' The where clause's column name is used as a property name. This works because
                ' each property here carries its column's exact name.
                Dim propInfo As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(o, Nothing)

                    ' Only Comparison.Equals is acted on. A clause with any other comparison
                    ' leaves the item in place.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed property value with the parameter
                            ' by type as well as value, so an Integer 5 does not match a Long 5.
                            ' Because the nullable getters return 0 for null, a clause
                            ' FK_FolhaCofre = 0 keeps the rows whose column is null.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(o)
                    Exit For
                End If
            Next
            i -= 1
        Loop
        ' Returning Me allows chaining. The caller's own list, not a copy, is what has been
        ' filtered.
        Return Me
    End Function
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the M_FolhaCofreEntrada table.
''' </summary>
<Serializable()> _
Public Class M_FolhaCofreEntrada
    Inherits ActiveRecord(Of M_FolhaCofreEntrada)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' New record: builds the schema, applies SetDefaults and marks the instance as new, so a later
    ''' Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' When useDatabaseDefaults is False, neither ForceDefaults nor SetDefaults runs. The columns
    ''' then start without the defaults that the parameterless constructor applies.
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
    ''' Builds the schema before LoadByKey, so the load can resolve the primary key column. Defaults
    ''' are set before the load runs.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column name and value pair. The name is expected to be one of the Columns
    ''' fields.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared, so constructors and shared accessors alike can make sure the schema exists before
    ''' any column is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Lazy path: the first access to Schema builds the schema if no constructor has run
            ' yet.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' IsSchemaInitialized keeps the schema from being built and registered a second time.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_FolhaCofreEntrada", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKFolhaCofreEntrada As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKFolhaCofreEntrada.ColumnName = "PK_FolhaCofreEntrada"
            colvarPKFolhaCofreEntrada.DataType = DbType.Int32
            colvarPKFolhaCofreEntrada.MaxLength = 0
            ' Identity key: the database assigns its value, which is why Insert never sets
            ' PK_FolhaCofreEntrada.
            colvarPKFolhaCofreEntrada.AutoIncrement = True
            colvarPKFolhaCofreEntrada.IsNullable = False
            colvarPKFolhaCofreEntrada.IsPrimaryKey = True
            colvarPKFolhaCofreEntrada.IsForeignKey = False
            colvarPKFolhaCofreEntrada.IsReadOnly = False
            
            schema.Columns.Add(colvarPKFolhaCofreEntrada)
            
            Dim colvarFKFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
            colvarFKFolhaCofre.DataType = DbType.Int32
            colvarFKFolhaCofre.MaxLength = 0
            colvarFKFolhaCofre.AutoIncrement = False
            ' Every column other than the key is nullable. The HasValue properties below expose
            ' that nullability.
            colvarFKFolhaCofre.IsNullable = True
            colvarFKFolhaCofre.IsPrimaryKey = False
            colvarFKFolhaCofre.IsForeignKey = False
            colvarFKFolhaCofre.IsReadOnly = False
            
            schema.Columns.Add(colvarFKFolhaCofre)
            
            Dim colvarValorColuna5 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorColuna5.ColumnName = "ValorColuna5"
            ' The three value columns are doubles, and their properties return 0.0 when the stored
            ' value is null.
            colvarValorColuna5.DataType = DbType.Double
            colvarValorColuna5.MaxLength = 0
            colvarValorColuna5.AutoIncrement = False
            colvarValorColuna5.IsNullable = True
            colvarValorColuna5.IsPrimaryKey = False
            colvarValorColuna5.IsForeignKey = False
            colvarValorColuna5.IsReadOnly = False
            
            schema.Columns.Add(colvarValorColuna5)
            
            Dim colvarValorColuna6 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorColuna6.ColumnName = "ValorColuna6"
            colvarValorColuna6.DataType = DbType.Double
            colvarValorColuna6.MaxLength = 0
            colvarValorColuna6.AutoIncrement = False
            colvarValorColuna6.IsNullable = True
            colvarValorColuna6.IsPrimaryKey = False
            colvarValorColuna6.IsForeignKey = False
            colvarValorColuna6.IsReadOnly = False
            
            schema.Columns.Add(colvarValorColuna6)
            
            Dim colvarValorColuna7 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorColuna7.ColumnName = "ValorColuna7"
            colvarValorColuna7.DataType = DbType.Double
            colvarValorColuna7.MaxLength = 0
            colvarValorColuna7.AutoIncrement = False
            colvarValorColuna7.IsNullable = True
            colvarValorColuna7.IsPrimaryKey = False
            colvarValorColuna7.IsForeignKey = False
            colvarValorColuna7.IsReadOnly = False
            
            schema.Columns.Add(colvarValorColuna7)
            
            Dim colvarFKRequisicaoFundosContabilidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKRequisicaoFundosContabilidade.ColumnName = "FK_RequisicaoFundosContabilidade"
            colvarFKRequisicaoFundosContabilidade.DataType = DbType.Int32
            colvarFKRequisicaoFundosContabilidade.MaxLength = 0
            colvarFKRequisicaoFundosContabilidade.AutoIncrement = False
            colvarFKRequisicaoFundosContabilidade.IsNullable = True
            colvarFKRequisicaoFundosContabilidade.IsPrimaryKey = False
            colvarFKRequisicaoFundosContabilidade.IsForeignKey = False
            colvarFKRequisicaoFundosContabilidade.IsReadOnly = False
            
            schema.Columns.Add(colvarFKRequisicaoFundosContabilidade)
            
            Dim colvarFKRequisicaoFundosPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKRequisicaoFundosPessoal.ColumnName = "FK_RequisicaoFundosPessoal"
            colvarFKRequisicaoFundosPessoal.DataType = DbType.Int32
            colvarFKRequisicaoFundosPessoal.MaxLength = 0
            colvarFKRequisicaoFundosPessoal.AutoIncrement = False
            colvarFKRequisicaoFundosPessoal.IsNullable = True
            colvarFKRequisicaoFundosPessoal.IsPrimaryKey = False
            colvarFKRequisicaoFundosPessoal.IsForeignKey = False
            colvarFKRequisicaoFundosPessoal.IsReadOnly = False
            
            schema.Columns.Add(colvarFKRequisicaoFundosPessoal)
            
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
            ' CreatedBy and ModifiedBy are the only length-limited columns, at 50 ANSI characters
            ' each.
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            
            schema.Columns.Add(colvarModifiedBy)
            
            Dim colvarFKRubricaOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKRubricaOrcamental.ColumnName = "FK_RubricaOrcamental"
            colvarFKRubricaOrcamental.DataType = DbType.Int32
            colvarFKRubricaOrcamental.MaxLength = 0
            colvarFKRubricaOrcamental.AutoIncrement = False
            colvarFKRubricaOrcamental.IsNullable = True
            colvarFKRubricaOrcamental.IsPrimaryKey = False
            colvarFKRubricaOrcamental.IsForeignKey = False
            colvarFKRubricaOrcamental.IsReadOnly = False
            
            schema.Columns.Add(colvarFKRubricaOrcamental)
            
            ' BaseSchema is set before registration, so the Schema property and the typed column
            ' accessors return this same table object.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_FolhaCofreEntrada", schema)
        End If
    End Sub

    ''' <summary>
    ''' Reading Schema here builds the schema first if needed, so a query can be created before any
    ''' instance exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    
    <XmlAttribute("PK_FolhaCofreEntrada")> _
    Public Property PK_FolhaCofreEntrada As Integer
        Get
            ' The key is read as a plain Integer. The other numeric columns are read through a
            ' nullable type instead.
            Return GetColumnValue(Of Integer)(Columns.PK_FolhaCofreEntrada)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_FolhaCofreEntrada, value)
        End Set
    End Property
    
    <XmlAttribute("FK_FolhaCofre")> _
    Public Property FK_FolhaCofre As Integer
        Get
            ' Null is read as 0, so a 0 is ambiguous. Check FK_FolhaCofreHasValue to tell a null
            ' column from a stored 0.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If varResult Is Nothing Then Return CInt(0) Else Return varResult
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FolhaCofre, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_FolhaCofreHasValue As Boolean
        Get
            Return Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores null. Setting True stores 0 only when the column is null and
            ' leaves an existing value alone. Example: with the column null, HasValue = True gives
            ' FK_FolhaCofre 0 and HasValue True; with the column at 12, HasValue = True keeps 12.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
            If (Not value) Then
                SetColumnValue(Columns.FK_FolhaCofre, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.FK_FolhaCofre, CInt(0))
            End If
        End Set
    End Property
    
    <XmlAttribute("ValorColuna5")> _
    Public Property ValorColuna5 As Double
        Get
            ' Same null-to-default rule as FK_FolhaCofre: null reads as 0.0, and
            ' ValorColuna5HasValue tells it apart from a real zero.
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.ValorColuna5)
            If varResult Is Nothing Then Return CDbl(0) Else Return varResult
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorColuna5, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorColuna5HasValue As Boolean
        Get
            Return Not GetColumnValue(Of Double?)(Columns.ValorColuna5) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.ValorColuna5)
            If (Not value) Then
                SetColumnValue(Columns.ValorColuna5, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.ValorColuna5, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("ValorColuna6")> _
    Public Property ValorColuna6 As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.ValorColuna6)
            If varResult Is Nothing Then Return CDbl(0) Else Return varResult
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorColuna6, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorColuna6HasValue As Boolean
        Get
            Return Not GetColumnValue(Of Double?)(Columns.ValorColuna6) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.ValorColuna6)
            If (Not value) Then
                SetColumnValue(Columns.ValorColuna6, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.ValorColuna6, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("ValorColuna7")> _
    Public Property ValorColuna7 As Double
        Get
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.ValorColuna7)
            If varResult Is Nothing Then Return CDbl(0) Else Return varResult
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorColuna7, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ValorColuna7HasValue As Boolean
        Get
            Return Not GetColumnValue(Of Double?)(Columns.ValorColuna7) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Double? = GetColumnValue(Of Double?)(Columns.ValorColuna7)
            If (Not value) Then
                SetColumnValue(Columns.ValorColuna7, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.ValorColuna7, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("FK_RequisicaoFundosContabilidade")> _
    Public Property FK_RequisicaoFundosContabilidade As Integer
        Get
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosContabilidade)
            If varResult Is Nothing Then Return CInt(0) Else Return varResult
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoFundosContabilidade, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_RequisicaoFundosContabilidadeHasValue As Boolean
        Get
            ' True only when the column holds a value. A 0 from FK_RequisicaoFundosContabilidade
            ' alone does not show that.
            Return Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosContabilidade) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosContabilidade)
            If (Not value) Then
                SetColumnValue(Columns.FK_RequisicaoFundosContabilidade, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.FK_RequisicaoFundosContabilidade, CInt(0))
            End If
        End Set
    End Property
    
    <XmlAttribute("FK_RequisicaoFundosPessoal")> _
    Public Property FK_RequisicaoFundosPessoal As Integer
        Get
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosPessoal)
            If varResult Is Nothing Then Return CInt(0) Else Return varResult
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RequisicaoFundosPessoal, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_RequisicaoFundosPessoalHasValue As Boolean
        Get
            Return Not GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosPessoal) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundosPessoal)
            If (Not value) Then
                SetColumnValue(Columns.FK_RequisicaoFundosPessoal, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.FK_RequisicaoFundosPessoal, CInt(0))
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
        Get
            ' A null date reads as 1 January 1900. CreatedOnHasValue tells that apart from a
            ' stored date on the same day.
            Dim varResult As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If varResult Is Nothing Then Return CDate(New Date(1900, 1, 1)) Else Return varResult
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Return Not GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                ' Turning the flag on for a null date stores 1 January 1900, the same value the
                ' getter reports for null.
                SetColumnValue(Columns.CreatedOn, CDate(New Date(1900, 1, 1)))
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            ' Strings pass through unchanged, so a null column comes back as Nothing, and there is
            ' no HasValue flag for this column.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
        Get
            Dim varResult As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If varResult Is Nothing Then Return CDate(New Date(1900, 1, 1)) Else Return varResult
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return Not GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.ModifiedOn, CDate(New Date(1900, 1, 1)))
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
    
    <XmlAttribute("FK_RubricaOrcamental")> _
    Public Property FK_RubricaOrcamental As Integer
        Get
            ' Null reads as 0, the same rule as the other Int32 columns.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RubricaOrcamental)
            If varResult Is Nothing Then Return CInt(0) Else Return varResult
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RubricaOrcamental, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_RubricaOrcamentalHasValue As Boolean
        Get
            Return Not GetColumnValue(Of Integer?)(Columns.FK_RubricaOrcamental) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RubricaOrcamental)
            If (Not value) Then
                SetColumnValue(Columns.FK_RubricaOrcamental, Nothing)
            ElseIf (value And varResult Is Nothing) Then
                SetColumnValue(Columns.FK_RubricaOrcamental, CInt(0))
            End If
        End Set
    End Property
    
#End Region

    

#Region "Typed Columns"
    
    Public Shared ReadOnly Property PK_FolhaCofreEntradaColumn() As TableSchema.TableColumn
        Get
            ' Positional lookup: index 0 relies on the key being the first column added in
            ' GetTableSchema. Each accessor below maps to the next index in that order, and
            ' reading Schema builds the schema if needed.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorColuna5Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorColuna6Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property ValorColuna7Column() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_RequisicaoFundosContabilidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_RequisicaoFundosPessoalColumn() As TableSchema.TableColumn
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
    
    Public Shared ReadOnly Property FK_RubricaOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Index 11 is the last of the twelve columns added in GetTableSchema.
            Return Schema.Columns(11)
        End Get
    End Property
    
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Column-name keys passed to GetColumnValue and SetColumnValue. Each must match the ColumnName
    ''' given in GetTableSchema. They are Shared fields, not constants, so assigning to one would
    ''' change the key that every property uses.
    ''' </summary>
    Public Structure Columns
        
        Public Shared PK_FolhaCofreEntrada As String = "PK_FolhaCofreEntrada"
        Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
        Public Shared ValorColuna5 As String = "ValorColuna5"
        Public Shared ValorColuna6 As String = "ValorColuna6"
        Public Shared ValorColuna7 As String = "ValorColuna7"
        Public Shared FK_RequisicaoFundosContabilidade As String = "FK_RequisicaoFundosContabilidade"
        Public Shared FK_RequisicaoFundosPessoal As String = "FK_RequisicaoFundosPessoal"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_RubricaOrcamental As String = "FK_RubricaOrcamental"
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and Shared fields do
        ''' not count toward that. This field meets that rule.
        ''' </summary>
        Dim x As Integer
    End Structure
#End Region

#Region "Shared Methods"
    
    ''' <summary>
    ''' Builds a new record through the parameterless constructor and assigns every column except
    ''' the identity key, so this path leaves no nullable column null. For example, a date argument
    ''' left at its default is stored as 1 January 0001, not as null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_FolhaCofre As Integer, ByVal varValorColuna5 As Double, ByVal varValorColuna6 As Double, ByVal varValorColuna7 As Double, ByVal varFK_RequisicaoFundosContabilidade As Integer, ByVal varFK_RequisicaoFundosPessoal As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varFK_RubricaOrcamental As Integer)
        Dim item As New M_FolhaCofreEntrada()
        
        item.FK_FolhaCofre = varFK_FolhaCofre
        
        item.ValorColuna5 = varValorColuna5
        
        item.ValorColuna6 = varValorColuna6
        
        item.ValorColuna7 = varValorColuna7
        
        item.FK_RequisicaoFundosContabilidade = varFK_RequisicaoFundosContabilidade
        
        item.FK_RequisicaoFundosPessoal = varFK_RequisicaoFundosPessoal
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.FK_RubricaOrcamental = varFK_RubricaOrcamental
        
        ' Inside a web request, the request user's name is passed to Save. Otherwise the current
        ' thread principal's name is used.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    
    Public Shared Sub Update(ByVal varPK_FolhaCofreEntrada As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varValorColuna5 As Double, ByVal varValorColuna6 As Double, ByVal varValorColuna7 As Double, ByVal varFK_RequisicaoFundosContabilidade As Integer, ByVal varFK_RequisicaoFundosPessoal As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varFK_RubricaOrcamental As Integer)
        ' Every column, including CreatedOn and CreatedBy, is assigned from the arguments. To keep
        ' a stored value, the caller has to pass it again.
        Dim item As New M_FolhaCofreEntrada()
        
        item.PK_FolhaCofreEntrada = varPK_FolhaCofreEntrada
        
        item.FK_FolhaCofre = varFK_FolhaCofre
        
        item.ValorColuna5 = varValorColuna5
        
        item.ValorColuna6 = varValorColuna6
        
        item.ValorColuna7 = varValorColuna7
        
        item.FK_RequisicaoFundosContabilidade = varFK_RequisicaoFundosContabilidade
        
        item.FK_RequisicaoFundosPessoal = varFK_RequisicaoFundosPessoal
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.FK_RubricaOrcamental = varFK_RubricaOrcamental
        
        ' The constructor marked the instance as new. Clearing IsNew makes Save treat it as the
        ' existing row identified by varPK_FolhaCofreEntrada instead of inserting it.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region


End Class
End Namespace
