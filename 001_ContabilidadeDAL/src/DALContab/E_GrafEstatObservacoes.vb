' Maps one row of the dbo.E_GrafEstatObservacoes table to an object through SubSonic's
' ActiveRecord base. The shared table schema is built the first time it is needed and stored in
' BaseSchema. It is also registered with the provider, so that queries and the positional column
' accessors can find it, and every constructor builds it before touching a column. The typed
' properties read and write values by the names held in the Columns structure, turning database
' NULLs into 0 or 1 January 1900. Companion HasValue properties test for NULL or restore it. The
' shared Insert and Update methods fill a fresh object from their arguments and save it under the
' current user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web


Namespace DALContab
''' <summary>
''' ActiveRecord class for the E_GrafEstatObservacoes table.
''' </summary>
<Serializable()> _
Public Class E_GrafEstatObservacoes
    Inherits ActiveRecord(Of E_GrafEstatObservacoes)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Builds a new, unsaved record. It applies the defaults from SetDefaults, then calls MarkNew
    ''' so that a later Save inserts a row rather than updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults. Database defaults
    ''' are applied only when useDatabaseDefaults is True; otherwise no defaults are applied here.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Shared step for the constructors that apply defaults. The useDatabaseDefaults constructor
    ''' bypasses it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Defaults are applied before LoadByKey, so the values read from the matching row replace
    ''' them.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
     
    ''' <summary>
    ''' Loads through LoadByParam using the given column name and value. columnName is expected to
    ''' be one of the names in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

    ''' <summary>
    ''' Called first in every constructor, so the shared schema exists before any column value is
    ''' read or set.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily when BaseSchema is still Nothing. This lets shared members such as
    ''' CreateQuery and the column accessors work before any instance exists.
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
    ''' The body runs only while IsSchemaInitialized is False, so the table definition and the
    ''' provider registration are not repeated once the schema is in place.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If(Not IsSchemaInitialized)Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("E_GrafEstatObservacoes", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            
            Dim colvarPKGrafEstatObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKGrafEstatObservacoes.ColumnName = "PK_GrafEstatObservacoes"
            colvarPKGrafEstatObservacoes.DataType = DbType.Int32
            colvarPKGrafEstatObservacoes.MaxLength = 0
            ' Identity column whose value is assigned by the database on insert, which is why
            ' Insert never sets it.
            colvarPKGrafEstatObservacoes.AutoIncrement = true
            colvarPKGrafEstatObservacoes.IsNullable = false
            colvarPKGrafEstatObservacoes.IsPrimaryKey = true
            colvarPKGrafEstatObservacoes.IsForeignKey = false
            colvarPKGrafEstatObservacoes.IsReadOnly = false
            
            ' Columns are added in a fixed order, from 0 for this key to 10 for DeletedBy. The
            ' shared column accessors further down read them by index, so inserting or reordering
            ' a column here shifts every index after it.
            schemaTable.Columns.Add(colvarPKGrafEstatObservacoes)
            
            Dim colvarCodInternoGraf As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCodInternoGraf.ColumnName = "CodInternoGraf"
            colvarCodInternoGraf.DataType = DbType.Int32
            colvarCodInternoGraf.MaxLength = 0
            colvarCodInternoGraf.AutoIncrement = false
            ' The three integer data columns allow NULL. Their typed properties report NULL as 0,
            ' and only the HasValue properties tell a stored 0 from a NULL.
            colvarCodInternoGraf.IsNullable = true
            colvarCodInternoGraf.IsPrimaryKey = false
            colvarCodInternoGraf.IsForeignKey = false
            colvarCodInternoGraf.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarCodInternoGraf)
            
            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = false
            colvarAnoEconomico.IsNullable = true
            colvarAnoEconomico.IsPrimaryKey = false
            colvarAnoEconomico.IsForeignKey = false
            colvarAnoEconomico.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarAnoEconomico)
            
            Dim colvarFk_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFk_Escola.ColumnName = "Fk_Escola"
            colvarFk_Escola.DataType = DbType.Int32
            colvarFk_Escola.MaxLength = 0
            colvarFk_Escola.AutoIncrement = false
            colvarFk_Escola.IsNullable = true
            colvarFk_Escola.IsPrimaryKey = false
            colvarFk_Escola.IsForeignKey = false
            colvarFk_Escola.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarFk_Escola)
            
            Dim colvarObs As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarObs.ColumnName = "Obs"
            colvarObs.DataType = DbType.AnsiString
            ' Declared as an ANSI string of at most 2000 characters. The Obs property passes
            ' values through unchanged.
            colvarObs.MaxLength = 2000
            colvarObs.AutoIncrement = false
            colvarObs.IsNullable = true
            colvarObs.IsPrimaryKey = false
            colvarObs.IsForeignKey = false
            colvarObs.IsReadOnly = false
            
            schemaTable.Columns.Add(colvarObs)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' The three date columns allow NULL. Their getters substitute 1 January 1900 for NULL.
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
            ' The user-name columns share a 250-character ANSI string definition.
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
            
            ' Schema tests BaseSchema for Nothing, so assigning it here stops later Schema calls
            ' from rebuilding the definition.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_GrafEstatObservacoes",schemaTable)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a SubSonic Query over this table, going through Schema so the definition is built
    ''' first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Props"
          
    ''' <summary>
    ''' Read as a plain Integer, unlike the other integer columns. Update sets it to choose which
    ''' row is overwritten.
    ''' </summary>
    <XmlAttribute("PK_GrafEstatObservacoes")> _
    Public Property PK_GrafEstatObservacoes As Integer 
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GrafEstatObservacoes)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_GrafEstatObservacoes, value)
        End Set
    End Property
      
    <XmlAttribute("CodInternoGraf")> _
    Public Property CodInternoGraf As Integer 
        Get
            ' A NULL column reads as 0, so a stored 0 and a NULL look the same here; check
            ' CodInternoGrafHasValue to tell them apart.
            Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.CodInternoGraf)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodInternoGraf, value)
        End Set
    End Property
  
    ''' <summary>
    ''' The getter reports whether the column is non-NULL. In the setter, False writes NULL, and
    ''' True writes 0 only when the column is currently NULL. For example, True on a column holding
    ''' 7 leaves 7 in place.
    ''' </summary>
    <XmlIgnore()>
    Public Property CodInternoGrafHasValue As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.CodInternoGraf).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim isNull = GetColumnValue(Of Integer?)(Columns.CodInternoGraf)
            If (Not value) Then
                SetColumnValue(Columns.CodInternoGraf, Nothing)
            Else If (value = True And Not isNull.HasValue) Then
                SetColumnValue(Columns.CodInternoGraf, 0)
            End If
        End Set
    End Property

            
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico As Integer 
        Get
            ' Same NULL-to-0 rule as CodInternoGraf.
            Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Same rules as CodInternoGrafHasValue. False clears the column to NULL, True on a NULL column
    ''' writes 0, and True on an existing value keeps it.
    ''' </summary>
    <XmlIgnore()>
    Public Property AnoEconomicoHasValue As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim isNull = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If (Not value) Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            Else If (value = True And Not isNull.HasValue) Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

            
    <XmlAttribute("Fk_Escola")> _
    Public Property Fk_Escola As Integer 
        Get
            ' Same NULL-to-0 rule as CodInternoGraf.
            Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Escola)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Escola, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Same rules as CodInternoGrafHasValue, applied to Fk_Escola.
    ''' </summary>
    <XmlIgnore()>
    Public Property Fk_EscolaHasValue As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_Escola).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim isNull = GetColumnValue(Of Integer?)(Columns.Fk_Escola)
            If (Not value) Then
                SetColumnValue(Columns.Fk_Escola, Nothing)
            Else If (value = True And Not isNull.HasValue) Then
                SetColumnValue(Columns.Fk_Escola, 0)
            End If
        End Set
    End Property

            
    <XmlAttribute("Obs")> _
    Public Property Obs As String 
        Get
            ' No substitute value is applied in this getter, unlike the integer and date getters.
            Return GetColumnValue(Of String)(Columns.Obs)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Obs, value)
        End Set
    End Property
      
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime 
        Get
            Dim result As DateTime
            ' A NULL date becomes 1 January 1900. A real stored date with that value can only be
            ' told apart through CreatedOnHasValue.
            Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
  
    ''' <summary>
    ''' False writes NULL. True writes 1 January 1900 only when the column is NULL, matching the
    ''' getter's substitute; otherwise the stored date is left alone.
    ''' </summary>
    <XmlIgnore()>
    Public Property CreatedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim isNull = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else If (value = True And Not isNull.HasValue) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
            Dim result As DateTime
            ' Same NULL-to-1900 rule as CreatedOn.
            Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
    ''' </summary>
    <XmlIgnore()>
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim isNull = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else If (value = True And Not isNull.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
      
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime 
        Get
            Dim result As DateTime
            ' Same NULL-to-1900 rule as CreatedOn.
            Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Same rules as CreatedOnHasValue, applied to DeletedOn.
    ''' </summary>
    <XmlIgnore()>
    Public Property DeletedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            Dim isNull = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If (Not value) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else If (value = True And Not isNull.HasValue) Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

            
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String 
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
      

#End Region
    
#Region "Methods"
'no foreign key tables defined (0)


#End Region

    
		
	'/// <summary>
	'/// Inserts a record, can be used with the Object Data Source
	'/// </summary>
	Public Shared Sub Insert(varCodInternoGraf As Integer,varAnoEconomico As Integer,varFk_Escola As Integer,varObs As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
		' Every argument goes through the typed setters, so each integer and date column is
		' written as a non-NULL value. For example, passing 0 for Fk_Escola stores 0, not NULL,
		' and passing 1 January 1900 stores that date. The key is left for the database to assign.
		Dim item As New E_GrafEstatObservacoes()
		
		item.CodInternoGraf = varCodInternoGraf
		
		item.AnoEconomico = varAnoEconomico
		
		item.Fk_Escola = varFk_Escola
		
		item.Obs = varObs
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
	
		' Save receives the web request's user name when an HTTP context exists, and the current
		' thread principal's name otherwise. This lets the same method serve both web and non-web
		' callers.
		If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)

        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
	End Sub
	
	'/// <summary>
	'/// Updates a record, can be used with the Object Data Source
	'/// </summary>
	Public Shared Sub Update(varPK_GrafEstatObservacoes As Integer, varCodInternoGraf As Integer,varAnoEconomico As Integer,varFk_Escola As Integer,varObs As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
		' Builds a fresh object instead of loading the existing row. As a result, every column in
		' that row is overwritten with the given arguments, including the created and deleted
		' fields, which are not preserved from the stored values.
		Dim item As New E_GrafEstatObservacoes()
		
		' The key chosen here determines which row Save writes to once the object is marked as not
		' new.
		item.PK_GrafEstatObservacoes = varPK_GrafEstatObservacoes
        
		item.CodInternoGraf = varCodInternoGraf
		
		item.AnoEconomico = varAnoEconomico
		
		item.Fk_Escola = varFk_Escola
		
		item.Obs = varObs
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
        ' Marking the object as not new makes Save issue an update keyed on
        ' PK_GrafEstatObservacoes. Without this line, the object stays new from its constructor
        ' and a new row would be inserted instead.
        item.IsNew = false
		
	
		' Same user-name choice as in Insert.
		If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
	End Sub
	
#Region "Shared Column Schema"
    
    ''' <summary>
    ''' Each shared accessor returns the column at a fixed position in Schema.Columns, and that
    ''' position must match the order of the Add calls in GetTableSchema. For example, index 4 is
    ''' Obs and index 10 is DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_GrafEstatObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodInternoGrafColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property Fk_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property ObsColumn() As TableSchema.TableColumn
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
    ''' Column-name constants that the properties use to address values. Each string must equal the
    ''' ColumnName set in GetTableSchema, or GetColumnValue and SetColumnValue would target a column
    ''' the schema does not define.
    ''' </summary>
    Public Structure Columns
        
        Dim x As Integer 
        Public Shared PK_GrafEstatObservacoes As String = "PK_GrafEstatObservacoes"
        Public Shared CodInternoGraf As String = "CodInternoGraf"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared Fk_Escola As String = "Fk_Escola"
        Public Shared Obs As String = "Obs"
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
