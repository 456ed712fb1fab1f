' Maps rows of the dbo table Concelhos_MISI, reached through the data provider named
' SubSonicProviderMISI, to an ActiveRecord type and a matching list type. The table schema is
' built once and shared by the type. Whichever runs first, a constructor or the Schema property,
' builds it and registers it with the provider. CreateQuery and the typed column accessors then
' read that schema, the accessors by column position. Record properties read and write values
' through the base class by the names in the Columns structure. The static Insert and Update build
' a fresh record and save it under the current web or thread user name, while the list's Filter
' prunes itself in place.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DALMISI
#Region "Concelhos_MISICollection Class"
'''<summary>
''' Creates a list of Concelhos_MISI objects
'''</summary> 
<Serializable()> _
Partial Public Class Concelhos_MISICollection
    Inherits ActiveList(Of Concelhos_MISI, Concelhos_MISICollection)
#Region "Public Methods"
    ''' <summary>
    ''' Removes from this same collection, in place, every record for which any Equals condition in
    ''' the inherited wheres list fails, and returns this collection rather than a copy. Conditions
    ''' with any other comparison are evaluated but never cause removal.
    ''' </summary>
    Public Function  [Filter]() As Concelhos_MISICollection
        ' Walks from the last index down so removing the current record cannot shift indexes still
        ' to be visited; with three records, removing index 2 leaves indexes 1 and 0 where they
        ' were.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim rec As Concelhos_MISI = Me(i)
            For Each wh As Where In wheres
                Dim shouldDelete As Boolean = False
                ' GetProperty without binding flags matches a public property by exact,
                ' case-sensitive name, so a condition's ColumnName has to be spelled like a
                ' property here, for example "PK_ConcelhosMISI".
                Dim pi as System.Reflection.PropertyInfo= rec.GetType.GetProperty(wh.ColumnName)
                
                If Pi.CanRead then
                    Dim propValue As Object = pi.GetValue(rec, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares type as well as value, so a property holding
                            ' Integer 5 does not equal a parameter of Long 5 and the record is
                            ' dropped; a Nothing value equals only a Nothing parameter.
                            If Not Object.Equals(propValue, wh.ParameterValue) Then shouldDelete = True
                    End Select
                End If
                If shouldDelete Then
                    Me.Remove(rec)
                    ' One failed condition decides removal, so the remaining conditions are not
                    ' tested against a record already gone.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function 
#End Region
End Class
#End Region

#Region "Concelhos_MISI Class"
'''<summary>
''' Represents a record of the Concelhos_MISI table.
'''</summary>
<Serializable()> _
Partial Public Class Concelhos_MISI
    Inherits ActiveRecord(Of Concelhos_MISI)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Fresh record: schema ensured, class defaults applied through SetDefaults, then marked new so
    ''' a later Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Never calls SetDefaults; True forces the database defaults in instead, False applies no
    ''' defaults here.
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
    ''' Loads an existing row by primary key after defaults are applied; MarkNew is not called,
    ''' unlike the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
     
    ''' <summary>
    ''' Loads by one column's value instead of the key; columnName is given in the form held by the
    ''' Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Each constructor calls this first so the shared schema exists before any value is set or
    ''' loaded.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region

#Region "Schema and Query Accessor"
	''' <summary>
	''' Builds the schema on first access even when no instance has been created, so static members
	''' such as CreateQuery and the typed column accessors work on their own.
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
        ' The IsSchemaInitialized guard keeps the build to one run; later calls leave BaseSchema
        ' untouched.
        If Not IsSchemaInitialized Then        
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("Concelhos_MISI", TableType.Table, DataService.GetInstance("SubSonicProviderMISI"))
            ' Columns are added in a fixed order and the typed column accessors read them by
            ' position 0 to 4, so reordering the Add calls changes what those accessors return.
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKConcelhosMISI As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKConcelhosMISI.ColumnName = "PK_ConcelhosMISI"
            colvarPKConcelhosMISI.DataType = DbType.Int32
            colvarPKConcelhosMISI.MaxLength = 0
            ' The key is generated by the database, which is why Insert never sets it.
            colvarPKConcelhosMISI.AutoIncrement = True
            colvarPKConcelhosMISI.IsNullable = False
            colvarPKConcelhosMISI.IsPrimaryKey = True
            colvarPKConcelhosMISI.IsForeignKey = False
            colvarPKConcelhosMISI.IsReadOnly = False
            schema.Columns.Add(colvarPKConcelhosMISI)
            
            Dim colvarCodConc As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodConc.ColumnName = "CodConc"
            colvarCodConc.DataType = DbType.AnsiString
            colvarCodConc.MaxLength = 50
            colvarCodConc.AutoIncrement = False
            colvarCodConc.IsNullable = True
            colvarCodConc.IsPrimaryKey = False
            colvarCodConc.IsForeignKey = False
            colvarCodConc.IsReadOnly = False
            schema.Columns.Add(colvarCodConc)
            
            Dim colvarConcelho As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarConcelho.ColumnName = "Concelho"
            colvarConcelho.DataType = DbType.AnsiString
            colvarConcelho.MaxLength = 255
            colvarConcelho.AutoIncrement = False
            colvarConcelho.IsNullable = True
            colvarConcelho.IsPrimaryKey = False
            colvarConcelho.IsForeignKey = False
            colvarConcelho.IsReadOnly = False
            schema.Columns.Add(colvarConcelho)
            
            Dim colvarConcelhoAscii As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarConcelhoAscii.ColumnName = "ConcelhoAscii"
            colvarConcelhoAscii.DataType = DbType.AnsiString
            colvarConcelhoAscii.MaxLength = 255
            colvarConcelhoAscii.AutoIncrement = False
            colvarConcelhoAscii.IsNullable = True
            colvarConcelhoAscii.IsPrimaryKey = False
            colvarConcelhoAscii.IsForeignKey = False
            colvarConcelhoAscii.IsReadOnly = False
            schema.Columns.Add(colvarConcelhoAscii)
            
            Dim colvarIDWinga As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIDWinga.ColumnName = "IDWinga"
            colvarIDWinga.DataType = DbType.Int32
            colvarIDWinga.MaxLength = 0
            colvarIDWinga.AutoIncrement = False
            colvarIDWinga.IsNullable = True
            colvarIDWinga.IsPrimaryKey = False
            colvarIDWinga.IsForeignKey = False
            colvarIDWinga.IsReadOnly = False
            schema.Columns.Add(colvarIDWinga)
            
            ' BaseSchema is assigned before the schema is registered under the table name with the
            ' same provider that owns the table.
            BaseSchema = schema
            ' add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderMISI").AddSchema("Concelhos_MISI",schema)
        End If
    End Sub
    
	''' <summary>
	''' A new query over this table, built on the schema so it is created first when needed.
	''' </summary>
	Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

    
#Region "Props"
    
    
    
  
    <XmlAttribute("PK_ConcelhosMISI")> 
    Public Property PK_ConcelhosMISI() As Integer 
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ConcelhosMISI)
        End Get
        Set(ByVal value As Integer) 
            SetColumnValue(Columns.PK_ConcelhosMISI, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("CodConc")> 
    Public Property CodConc() As String 
        Get
            Return GetColumnValue(Of String)(Columns.CodConc)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.CodConc, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("Concelho")> 
    Public Property Concelho() As String 
        Get
            Return GetColumnValue(Of String)(Columns.Concelho)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.Concelho, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("ConcelhoAscii")> 
    Public Property ConcelhoAscii() As String 
        Get
            Return GetColumnValue(Of String)(Columns.ConcelhoAscii)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.ConcelhoAscii, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("IDWinga")> 
    Public Property IDWinga() As Integer 
        Get
            ' A null column reads as 0 here, so null and a stored 0 look the same; IDWingaHasValue
            ' tells them apart.
            Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IDWinga)
            If Not currentValue.HasValue Then
                Return 0
            Else
                Return currentValue.Value
            End If
        End Get
        Set(ByVal value As Integer) 
            ' Setting any value, 0 included, leaves the column non-null.
            SetColumnValue(Columns.IDWinga, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Left out of XML serialization; it only reports or changes whether IDWinga is null.
    ''' </summary>
    <XmlIgnore()>
    Public Property IDWingaHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.IDWinga).HasValue
        End Get
        Set(ByVal valueex As Boolean)
            ' False clears the column to null whatever it held; True on a null column stores 0;
            ' True on a column already holding 7 keeps 7.
            Dim initialValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IDWinga)
            If (Not valueex) Then
                Call SetColumnValue(Columns.IDWinga, Nothing)
            ElseIf (valueex And Not initialValue.HasValue) Then
                Call SetColumnValue(Columns.IDWinga, CType(0, Integer))
            End If
        End Set
    End Property
    
    

#End Region
    

#Region ""
    ''' <summary>
    ''' Saves a new row and leaves the key to the database; since varIDWinga is an Integer, IDWinga
    ''' is written as a number, 0 rather than null.
    ''' </summary>
    Public Shared Sub Insert(varCodConc As String,varConcelho As String,varConcelhoAscii As String,varIDWinga As Integer)
        Dim item As New Concelhos_MISI()
        
        item.CodConc = varCodConc
        
        item.Concelho = varConcelho
        
        item.ConcelhoAscii = varConcelhoAscii
        
        item.IDWinga = varIDWinga
    
    
        ' Save receives a user name: the request user when an HTTP context exists, otherwise the
        ' current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    
    ''' <summary>
    ''' Overwrites every column of the row with this key from the parameters without loading it
    ''' first, so a Nothing string or a 0 replaces what was stored.
    ''' </summary>
    Public Shared Sub Update(varPK_ConcelhosMISI As Integer,varCodConc As String,varConcelho As String,varConcelhoAscii As String,varIDWinga As Integer)
        Dim item As New Concelhos_MISI()
        
            item.PK_ConcelhosMISI = varPK_ConcelhosMISI
        
            item.CodConc = varCodConc
        
            item.Concelho = varConcelho
        
            item.ConcelhoAscii = varConcelhoAscii
        
            item.IDWinga = varIDWinga
        
        ' With IsNew False, Save updates the row identified by the key instead of inserting one.
        item.IsNew = False
    
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region

#Region "Typed Columns"
    
    
    ''' <summary>
    ''' Positions 0 to 4 follow the Add order in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_ConcelhosMISIColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property CodConcColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property ConcelhoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property ConcelhoAsciiColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property IDWingaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used by the property accessors and the Filter property lookup.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member; this field exists
        ''' only for that.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_ConcelhosMISI As String = "PK_ConcelhosMISI"
        Public Shared CodConc As String = "CodConc"
        Public Shared Concelho As String = "Concelho"
        Public Shared ConcelhoAscii As String = "ConcelhoAscii"
        Public Shared IDWinga As String = "IDWinga"
    
    End Structure
#End Region
    
End Class
#End Region
End Namespace
