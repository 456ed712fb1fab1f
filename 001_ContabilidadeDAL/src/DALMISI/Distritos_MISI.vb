' Maps rows of the dbo table Distritos_MISI, held by the provider named SubSonicProviderMISI, to
' an ActiveRecord type and a matching list type. The schema is shared by the type and built once,
' by whichever runs first, a constructor or the Schema property. Building it also registers it
' with the provider. After that, CreateQuery and the typed column accessors rely on it, the
' accessors picking columns by position. Properties read and write column values by the names kept
' in the Columns structure. The static Insert and Update fill a fresh record and save it under the
' current web or thread user name, and the list's Filter narrows the list in place.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DALMISI
#Region "Distritos_MISICollection Class"
'''<summary>
''' Creates a list of Distritos_MISI objects
'''</summary> 
<Serializable()> _
Partial Public Class Distritos_MISICollection
    Inherits ActiveList(Of Distritos_MISI, Distritos_MISICollection)
#Region "Public Methods"
    ''' <summary>
    ''' Drops from this collection, in place, each record for which any Equals condition in the
    ''' inherited wheres list does not hold, and returns this same collection. Other comparison
    ''' kinds are read but never remove anything.
    ''' </summary>
    Public Function  [Filter]() As Distritos_MISICollection
        ' Iterating downward keeps the unvisited indexes stable while records are removed;
        ' removing index 4 of five leaves indexes 0 to 3 untouched.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim rec As Distritos_MISI = Me(i)
            For Each wh As Where In wheres
                Dim shouldDelete As Boolean = False
                ' The lookup is case-sensitive and public-only, so a condition naming "coddist"
                ' finds no property, while "CodDist" does.
                Dim pi as System.Reflection.PropertyInfo= rec.GetType.GetProperty(wh.ColumnName)
                
                If Pi.CanRead then
                    Dim propValue As Object = pi.GetValue(rec, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            ' A match needs the same runtime type as well as value: an Integer
                            ' property of 3 against a Short parameter of 3 is unequal, so the
                            ' record goes.
                            If Not Object.Equals(propValue, wh.ParameterValue) Then shouldDelete = True
                    End Select
                End If
                If shouldDelete Then
                    Me.Remove(rec)
                    ' The first failing condition settles removal for this record.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function 
#End Region
End Class
#End Region

#Region "Distritos_MISI Class"
'''<summary>
''' Represents a record of the Distritos_MISI table.
'''</summary>
<Serializable()> _
Partial Public Class Distritos_MISI
    Inherits ActiveRecord(Of Distritos_MISI)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' New record: schema ready, SetDefaults applied, then marked new so Save performs an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' No SetDefaults call; True forces database defaults, False applies none here.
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
    ''' Fetches the row with this primary key after defaults are set; the record is not marked new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
     
    ''' <summary>
    ''' Fetches by a single column value, with columnName given as in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Called first by each constructor so the shared schema exists before values are touched.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region

#Region "Schema and Query Accessor"
	''' <summary>
	''' Lazy accessor: builds the schema when nothing has built it yet, letting static callers use
	''' it without an instance.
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
        ' Runs the build only while the schema is uninitialized; afterwards BaseSchema stays as
        ' first built.
        If Not IsSchemaInitialized Then        
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("Distritos_MISI", TableType.Table, DataService.GetInstance("SubSonicProviderMISI"))
            ' The Add order below fixes positions 0 to 4 that the typed column accessors depend
            ' on.
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKDistritosMISI As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKDistritosMISI.ColumnName = "PK_DistritosMISI"
            colvarPKDistritosMISI.DataType = DbType.Int32
            colvarPKDistritosMISI.MaxLength = 0
            ' Database-generated key, left unset by Insert.
            colvarPKDistritosMISI.AutoIncrement = True
            colvarPKDistritosMISI.IsNullable = False
            colvarPKDistritosMISI.IsPrimaryKey = True
            colvarPKDistritosMISI.IsForeignKey = False
            colvarPKDistritosMISI.IsReadOnly = False
            schema.Columns.Add(colvarPKDistritosMISI)
            
            Dim colvarCodDist As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodDist.ColumnName = "CodDist"
            colvarCodDist.DataType = DbType.AnsiString
            colvarCodDist.MaxLength = 50
            colvarCodDist.AutoIncrement = False
            colvarCodDist.IsNullable = True
            colvarCodDist.IsPrimaryKey = False
            colvarCodDist.IsForeignKey = False
            colvarCodDist.IsReadOnly = False
            schema.Columns.Add(colvarCodDist)
            
            Dim colvarDistrito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDistrito.ColumnName = "Distrito"
            colvarDistrito.DataType = DbType.AnsiString
            colvarDistrito.MaxLength = 255
            colvarDistrito.AutoIncrement = False
            colvarDistrito.IsNullable = True
            colvarDistrito.IsPrimaryKey = False
            colvarDistrito.IsForeignKey = False
            colvarDistrito.IsReadOnly = False
            schema.Columns.Add(colvarDistrito)
            
            Dim colvarDistritoAscii As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDistritoAscii.ColumnName = "DistritoAscii"
            colvarDistritoAscii.DataType = DbType.AnsiString
            colvarDistritoAscii.MaxLength = 255
            colvarDistritoAscii.AutoIncrement = False
            colvarDistritoAscii.IsNullable = True
            colvarDistritoAscii.IsPrimaryKey = False
            colvarDistritoAscii.IsForeignKey = False
            colvarDistritoAscii.IsReadOnly = False
            schema.Columns.Add(colvarDistritoAscii)
            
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
            
            ' The schema is stored in BaseSchema first, then registered with the provider under
            ' the table's name.
            BaseSchema = schema
            ' add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderMISI").AddSchema("Distritos_MISI",schema)
        End If
    End Sub
    
	''' <summary>
	''' Query over this table, creating the schema first if needed.
	''' </summary>
	Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

    
#Region "Props"
    
    
    
  
    <XmlAttribute("PK_DistritosMISI")> 
    Public Property PK_DistritosMISI() As Integer 
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DistritosMISI)
        End Get
        Set(ByVal value As Integer) 
            SetColumnValue(Columns.PK_DistritosMISI, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("CodDist")> 
    Public Property CodDist() As String 
        Get
            Return GetColumnValue(Of String)(Columns.CodDist)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.CodDist, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("Distrito")> 
    Public Property Distrito() As String 
        Get
            Return GetColumnValue(Of String)(Columns.Distrito)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.Distrito, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("DistritoAscii")> 
    Public Property DistritoAscii() As String 
        Get
            Return GetColumnValue(Of String)(Columns.DistritoAscii)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.DistritoAscii, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("IDWinga")> 
    Public Property IDWinga() As Integer 
        Get
            ' Null reads back as 0, indistinguishable from a stored 0; use IDWingaHasValue to
            ' tell.
            Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IDWinga)
            If Not currentValue.HasValue Then
                Return 0
            Else
                Return currentValue.Value
            End If
        End Get
        Set(ByVal value As Integer) 
            ' Any assigned value, 0 included, makes the column non-null.
            SetColumnValue(Columns.IDWinga, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Not serialized; reports or toggles whether IDWinga is null.
    ''' </summary>
    <XmlIgnore()>
    Public Property IDWingaHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.IDWinga).HasValue
        End Get
        Set(ByVal valueex As Boolean)
            ' False nulls the column; True on a null column stores 0; True when it already holds
            ' 12 keeps 12.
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
    ''' Inserts a new row with a database-generated key; IDWinga is always written as a number
    ''' because the parameter is an Integer.
    ''' </summary>
    Public Shared Sub Insert(varCodDist As String,varDistrito As String,varDistritoAscii As String,varIDWinga As Integer)
        Dim item As New Distritos_MISI()
        
        item.CodDist = varCodDist
        
        item.Distrito = varDistrito
        
        item.DistritoAscii = varDistritoAscii
        
        item.IDWinga = varIDWinga
    
    
        ' The audit name passed to Save is the HTTP user when a request context exists, else the
        ' thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    
    ''' <summary>
    ''' Replaces every column of the keyed row with the arguments without reading it first, so
    ''' Nothing or 0 overwrite stored values.
    ''' </summary>
    Public Shared Sub Update(varPK_DistritosMISI As Integer,varCodDist As String,varDistrito As String,varDistritoAscii As String,varIDWinga As Integer)
        Dim item As New Distritos_MISI()
        
            item.PK_DistritosMISI = varPK_DistritosMISI
        
            item.CodDist = varCodDist
        
            item.Distrito = varDistrito
        
            item.DistritoAscii = varDistritoAscii
        
            item.IDWinga = varIDWinga
        
        ' Marked not new so Save updates the row matching the key rather than inserting.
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
    ''' Index 0 to 4 here mirror the Add order in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_DistritosMISIColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property CodDistColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property DistritoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property DistritoAsciiColumn() As TableSchema.TableColumn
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
    ''' Column names passed to GetColumnValue and SetColumnValue by the properties.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' Required because a Visual Basic structure needs at least one instance member.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_DistritosMISI As String = "PK_DistritosMISI"
        Public Shared CodDist As String = "CodDist"
        Public Shared Distrito As String = "Distrito"
        Public Shared DistritoAscii As String = "DistritoAscii"
        Public Shared IDWinga As String = "IDWinga"
    
    End Structure
#End Region
    
End Class
#End Region
End Namespace
