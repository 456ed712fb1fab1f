' Maps rows of the dbo table EscolasPrivado_MISI, reached through the provider named
' SubSonicProviderMISI, to an ActiveRecord type and a list type. The table has a
' database-generated key and three nullable text columns. The schema is built once per type by the
' first constructor or Schema access, then registered with the provider. CreateQuery and the typed
' column accessors work on top of it, the accessors picking columns by position. Properties use
' the names in the Columns structure, some of which differ in case from the property names. Static
' Insert and Update save a fresh record under the current web or thread user name, and Filter
' prunes the list in place.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DALMISI
#Region "EscolasPrivado_MisiCollection Class"
'''<summary>
''' Creates a list of EscolasPrivado_Misi objects
'''</summary> 
<Serializable()> _
Partial Public Class EscolasPrivado_MisiCollection
    Inherits ActiveList(Of EscolasPrivado_Misi, EscolasPrivado_MisiCollection)
#Region "Public Methods"
    ''' <summary>
    ''' Removes in place each record for which any Equals condition in the inherited wheres list
    ''' fails, and returns this same collection; other comparison kinds never remove a record.
    ''' </summary>
    Public Function  [Filter]() As EscolasPrivado_MisiCollection
        ' Counting down keeps the indexes still to visit valid as records are removed.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim rec As EscolasPrivado_Misi = Me(i)
            For Each wh As Where In wheres
                Dim shouldDelete As Boolean = False
                ' The condition's column name is looked up as a public property name of the
                ' record, so it has to match a property name, ignoring case.
                Dim pi as System.Reflection.PropertyInfo= rec.GetType.GetProperty(wh.ColumnName, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                
                If Pi.CanRead then
                    Dim propValue As Object = pi.GetValue(rec, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            ' Equality needs matching runtime types, so a Designacao of "A"
                            ' matches only a String parameter "A", and Nothing matches only
                            ' Nothing.
                            If Not Object.Equals(propValue, wh.ParameterValue) Then shouldDelete = True
                    End Select
                End If
                If shouldDelete Then
                    Me.Remove(rec)
                    ' One failing condition is enough to remove the record.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function 
#End Region
End Class
#End Region

#Region "EscolasPrivado_Misi Class"
'''<summary>
''' Represents a record of the EscolasPrivado_MISI table.
'''</summary>
<Serializable()> _
Partial Public Class EscolasPrivado_Misi
    Inherits ActiveRecord(Of EscolasPrivado_Misi)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' New record with schema ensured, SetDefaults applied and marked new for insertion.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Skips SetDefaults; True forces database defaults, False applies none here.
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
    ''' Loads the row with this primary key after defaults are set, without marking the record new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
     
    ''' <summary>
    ''' Loads by one column's value; columnName is given in the database spelling held by Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Each constructor calls this first so the schema exists before values are set or loaded.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#End Region

#Region "Schema and Query Accessor"
	''' <summary>
	''' Builds the schema on first use when no instance has done it, for static callers.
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
        ' The guard keeps this build to a single run per type.
        If Not IsSchemaInitialized Then        
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("EscolasPrivado_MISI", TableType.Table, DataService.GetInstance("SubSonicProviderMISI"))
            ' Add order fixes positions 0 to 3 read by the typed column accessors.
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPkEscolasPrivadoMISI As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPkEscolasPrivadoMISI.ColumnName = "PK_EscolasPrivadoMISI"
            colvarPkEscolasPrivadoMISI.DataType = DbType.Int32
            colvarPkEscolasPrivadoMISI.MaxLength = 0
            ' Key generated by the database; Insert leaves it unset.
            colvarPkEscolasPrivadoMISI.AutoIncrement = True
            colvarPkEscolasPrivadoMISI.IsNullable = False
            colvarPkEscolasPrivadoMISI.IsPrimaryKey = True
            colvarPkEscolasPrivadoMISI.IsForeignKey = False
            colvarPkEscolasPrivadoMISI.IsReadOnly = False
            schema.Columns.Add(colvarPkEscolasPrivadoMISI)
            
            Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigo.ColumnName = "Codigo"
            colvarCodigo.DataType = DbType.AnsiString
            colvarCodigo.MaxLength = 50
            colvarCodigo.AutoIncrement = False
            colvarCodigo.IsNullable = True
            colvarCodigo.IsPrimaryKey = False
            colvarCodigo.IsForeignKey = False
            colvarCodigo.IsReadOnly = False
            schema.Columns.Add(colvarCodigo)
            
            Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDesignacao.ColumnName = "Designacao"
            colvarDesignacao.DataType = DbType.AnsiString
            colvarDesignacao.MaxLength = 255
            colvarDesignacao.AutoIncrement = False
            colvarDesignacao.IsNullable = True
            colvarDesignacao.IsPrimaryKey = False
            colvarDesignacao.IsForeignKey = False
            colvarDesignacao.IsReadOnly = False
            schema.Columns.Add(colvarDesignacao)
            
            Dim colvarDre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDre.ColumnName = "DRE"
            colvarDre.DataType = DbType.AnsiString
            colvarDre.MaxLength = 100
            colvarDre.AutoIncrement = False
            colvarDre.IsNullable = True
            colvarDre.IsPrimaryKey = False
            colvarDre.IsForeignKey = False
            colvarDre.IsReadOnly = False
            schema.Columns.Add(colvarDre)
            
            ' BaseSchema is set, then the schema is registered with the provider under the table
            ' name.
            BaseSchema = schema
            ' add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderMISI").AddSchema("EscolasPrivado_MISI",schema)
        End If
    End Sub
    
	''' <summary>
	''' Query over this table, built on the schema.
	''' </summary>
	Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

    
#Region "Props"
    
    
    
  
    ''' <summary>
    ''' The XML name follows the property's spelling, while the column read is
    ''' "PK_EscolasPrivadoMISI" from Columns.
    ''' </summary>
    <XmlAttribute("Pk_EscolasPrivadoMISI")> 
    Public Property Pk_EscolasPrivadoMISI() As Integer 
        Get
            Return GetColumnValue(Of Integer)(Columns.Pk_EscolasPrivadoMISI)
        End Get
        Set(ByVal value As Integer) 
            SetColumnValue(Columns.Pk_EscolasPrivadoMISI, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("Codigo")> 
    Public Property Codigo() As String 
        Get
            Return GetColumnValue(Of String)(Columns.Codigo)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.Codigo, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("Designacao")> 
    Public Property Designacao() As String 
        Get
            Return GetColumnValue(Of String)(Columns.Designacao)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.Designacao, value)
        End Set
    End Property
    
  
 
    <XmlAttribute("Dre")> 
    Public Property Dre() As String 
        Get
            Return GetColumnValue(Of String)(Columns.Dre)
        End Get
        Set(ByVal value As String) 
            SetColumnValue(Columns.Dre, value)
        End Set
    End Property
    
    

#End Region
    

#Region ""
    ''' <summary>
    ''' Saves a new row; the key comes from the database.
    ''' </summary>
    Public Shared Sub Insert(varCodigo As String,varDesignacao As String,varDre As String)
        Dim item As New EscolasPrivado_Misi()
        
        item.Codigo = varCodigo
        
        item.Designacao = varDesignacao
        
        item.Dre = varDre
    
    
        ' Save gets the HTTP user name when a request context exists, else the thread principal's
        ' name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    
    ''' <summary>
    ''' Overwrites all three text columns of the keyed row without loading it, so Nothing clears a
    ''' stored value.
    ''' </summary>
    Public Shared Sub Update(varPk_EscolasPrivadoMISI As Integer,varCodigo As String,varDesignacao As String,varDre As String)
        Dim item As New EscolasPrivado_Misi()
        
            item.Pk_EscolasPrivadoMISI = varPk_EscolasPrivadoMISI
        
            item.Codigo = varCodigo
        
            item.Designacao = varDesignacao
        
            item.Dre = varDre
        
        ' Not new, so Save updates the row by key instead of inserting.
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
    ''' Positions 0 to 3 mirror the Add order in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property Pk_EscolasPrivadoMISIColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    
    
    Public Shared ReadOnly Property DreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used by the property accessors.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' A Visual Basic structure needs at least one instance member, hence this field.
        ''' </summary>
        Dim x As Integer
        Public Shared Pk_EscolasPrivadoMISI As String = "PK_EscolasPrivadoMISI"
        Public Shared Codigo As String = "Codigo"
        Public Shared Designacao As String = "Designacao"
        ''' <summary>
        ''' Holds "DRE", the database column name, while the property is Dre; the two differ only in
        ''' case.
        ''' </summary>
        Public Shared Dre As String = "DRE"
    
    End Structure
#End Region
    
End Class
#End Region
End Namespace
