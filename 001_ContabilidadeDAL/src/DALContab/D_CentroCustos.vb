' Maps one row of the D_CentroCustos table in the "dbo" schema to an object. Each field is a
' column value read and written through the base record's GetColumnValue and SetColumnValue, keyed
' by the names in the Columns structure. Each constructor first builds the shared table schema, so
' column metadata is ready before any load or save. Nullable columns have two properties: one
' returns a fixed fallback in place of null, and a companion HasValue flag tells a real value from
' that fallback. Shared Insert and Update helpers save a whole row under the current user's name,
' taken from the web request when one exists and from the thread principal otherwise.
Imports SubSonic
Imports System.Threading
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
''' This is an ActiveRecord class which wraps the D_CentroCustos table.
'''</summary>
<Serializable()> _
Public Class D_CentroCustos
    Inherits ActiveRecord(Of D_CentroCustos)
    
#Region " Default Settings "
   
    ''' <summary>
    ''' Builds an empty record that will be inserted on save, filled with the base class's defaults
    ''' rather than the database's.
    ''' </summary>
    Sub New()
      SetSQLProps()
      InitSetDefaults()
      MarkNew()
    End Sub
    
    ''' <summary>
    ''' With True, the database's column defaults are used in place of SetDefaults; with False, no
    ''' defaults are applied at all. Either way the record is marked new, so saving it inserts a
    ''' row.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
      SetSQLProps()
      If useDatabaseDefaults Then
        ForceDefaults()
      End If
      MarkNew()
    End Sub
    
    ''' <summary>
    ''' Kept separate so that every constructor except the useDatabaseDefaults one applies the same
    ''' defaults before it loads or marks the record.
    ''' </summary>
    Private Sub InitSetDefaults()
      SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads the row whose primary key equals keyID. The defaults are set first, so any column the
    ''' load leaves unset keeps its default.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads by a single column match; columnName should be one of the names in the Columns
    ''' structure, such as Columns.Sigla.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Shared, so Schema can call it with no instance; it only makes sure the schema is built.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
      GetTableSchema()
    End Sub
#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema on first access when BaseSchema is still Nothing, so static members such
    ''' as CreateQuery and the column accessors work before any instance exists.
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
    ''' The IsSchemaInitialized guard makes this build and registration happen once; later calls do
    ''' nothing.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema as TableSchema.Table
            ' Binds the table to the provider named "SubSonicProviderContabilidade"; the same name
            ' is used below to register the schema, and the two must match.
            tblSchema = New TableSchema.Table("D_CentroCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            ' Column Declarations

            Dim colvarPK_CentroCustos As New TableSchema.TableColumn(tblSchema)
            colvarPK_CentroCustos.ColumnName = "PK_CentroCustos"
            colvarPK_CentroCustos.DataType = DbType.Int32
            colvarPK_CentroCustos.MaxLength = 0
            ' AutoIncrement means the database assigns this key on insert, which is why Insert
            ' never sets PK_CentroCustos.
            colvarPK_CentroCustos.AutoIncrement = true
            colvarPK_CentroCustos.IsNullable = false
            colvarPK_CentroCustos.IsPrimaryKey = true
            colvarPK_CentroCustos.IsForeignKey = false
            colvarPK_CentroCustos.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarPK_CentroCustos)
            
            Dim colvarFK_Escola As New TableSchema.TableColumn(tblSchema)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = false
            ' Nullable columns such as this one are the ones given a matching HasValue property
            ' further down.
            colvarFK_Escola.IsNullable = true
            colvarFK_Escola.IsPrimaryKey = false
            colvarFK_Escola.IsForeignKey = false
            colvarFK_Escola.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarFK_Escola)
            
            Dim colvarSigla As New TableSchema.TableColumn(tblSchema)
            colvarSigla.ColumnName = "Sigla"
            ' AnsiString with MaxLength 50 describes a non-Unicode column holding at most 50
            ' characters.
            colvarSigla.DataType = DbType.AnsiString
            colvarSigla.MaxLength = 50
            colvarSigla.AutoIncrement = false
            colvarSigla.IsNullable = true
            colvarSigla.IsPrimaryKey = false
            colvarSigla.IsForeignKey = false
            colvarSigla.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarSigla)
            
            Dim colvarNomeCentroCustos As New TableSchema.TableColumn(tblSchema)
            colvarNomeCentroCustos.ColumnName = "NomeCentroCustos"
            colvarNomeCentroCustos.DataType = DbType.AnsiString
            colvarNomeCentroCustos.MaxLength = 255
            colvarNomeCentroCustos.AutoIncrement = false
            colvarNomeCentroCustos.IsNullable = true
            colvarNomeCentroCustos.IsPrimaryKey = false
            colvarNomeCentroCustos.IsForeignKey = false
            colvarNomeCentroCustos.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarNomeCentroCustos)
            
            Dim colvarAnoEconomico As New TableSchema.TableColumn(tblSchema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = false
            colvarAnoEconomico.IsNullable = true
            colvarAnoEconomico.IsPrimaryKey = false
            colvarAnoEconomico.IsForeignKey = false
            colvarAnoEconomico.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarAnoEconomico)
            
            Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarModifiedBy)
            
            Dim colvarCCAtivo As New TableSchema.TableColumn(tblSchema)
            colvarCCAtivo.ColumnName = "CCAtivo"
            colvarCCAtivo.DataType = DbType.Boolean
            colvarCCAtivo.MaxLength = 0
            colvarCCAtivo.AutoIncrement = false
            colvarCCAtivo.IsNullable = true
            colvarCCAtivo.IsPrimaryKey = false
            colvarCCAtivo.IsForeignKey = false
            colvarCCAtivo.IsReadOnly = false
            
            tblSchema.Columns.Add(colvarCCAtivo)
            
            ' BaseSchema is assigned before the provider registration, so the Schema property
            ' already sees a built table from this point on.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_CentroCustos",tblSchema)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a fresh Query on this table for ad hoc selects; calling it also triggers schema
    ''' creation through Schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region " Props "
  
    ''' <summary>
    ''' The key is non-nullable in the schema, so it has no HasValue companion and is read directly
    ''' as Integer.
    ''' </summary>
    <XmlAttribute("PK_CentroCustos")> _
    Public Property PK_CentroCustos() As Integer 
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_CentroCustos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_CentroCustos, value)
        End Set
    End Property
      
    ''' <summary>
    ''' Setting this property always stores a real integer, so a value assigned here is never null;
    ''' clearing the column is done through FK_EscolaHasValue.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer 
        Get
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            ' A null column reads as 0, so FK_Escola = 0 is ambiguous: a stored 0 and a null both
            ' give 0, and only FK_EscolaHasValue tells them apart.
            Return If(tmpValue Is Nothing, 0, tmpValue.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Excluded from XML so serialized output carries only the column values. Setting False stores
    ''' null; setting True stores 0 only when the column is null and leaves an existing value
    ''' untouched.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing 
        End Get      
        Set(ByVal value As Boolean)
             If Not value Then
                  SetColumnValue(Columns.FK_Escola, Nothing)
             Else
                  Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                  ' Inside this branch value is already True, so only the null check decides; for
                  ' example, a column holding 7 stays 7.
                  If value And (tmpValue Is Nothing) Then
                       SetColumnValue(Columns.FK_Escola, 0)
                  End If
            End If
        End Set
    End Property
    
    <XmlAttribute("Sigla")> _
    Public Property Sigla() As String 
        Get
            Return GetColumnValue(Of String)(Columns.Sigla)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Sigla, value)
        End Set
    End Property
      
    <XmlAttribute("NomeCentroCustos")> _
    Public Property NomeCentroCustos() As String 
        Get
            Return GetColumnValue(Of String)(Columns.NomeCentroCustos)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeCentroCustos, value)
        End Set
    End Property
      
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer 
        Get
            Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            Return If(tmpValue Is Nothing, 0, tmpValue.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Follows the same rules as FK_EscolaHasValue: False clears the column to null, and True
    ''' stores 0 only when it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing 
        End Get      
        Set(ByVal value As Boolean)
             If Not value Then
                  SetColumnValue(Columns.AnoEconomico, Nothing)
             Else
                  Dim tmpValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                  If value And (tmpValue Is Nothing) Then
                       SetColumnValue(Columns.AnoEconomico, 0)
                  End If
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime 
        Get
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' A null date reads as 1 January 1900, so code that checks dates should use
            ' CreatedOnHasValue rather than compare against that date.
            Return If(tmpValue Is Nothing, New DateTime(1900, 1, 1), tmpValue.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing 
        End Get      
        Set(ByVal value As Boolean)
             If Not value Then
                  SetColumnValue(Columns.CreatedOn, Nothing)
             Else
                  Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                  If value And (tmpValue Is Nothing) Then
                       ' Turning the flag on for a null column stores the same 1900-01-01 that the
                       ' getter reports for null. The stored value then matches what the getter
                       ' showed, but the column is no longer null.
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
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
      
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime 
        Get
            Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Same fallback as CreatedOn: a null ModifiedOn reads as 1900-01-01.
            Return If(tmpValue Is Nothing, New DateTime(1900, 1, 1), tmpValue.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing 
        End Get      
        Set(ByVal value As Boolean)
             If Not value Then
                  SetColumnValue(Columns.ModifiedOn, Nothing)
             Else
                  Dim tmpValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                  If value And (tmpValue Is Nothing) Then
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
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
      
    <XmlAttribute("CCAtivo")> _
    Public Property CCAtivo() As Boolean 
        Get
            Dim tmpValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.CCAtivo)
            ' A null CCAtivo reads as False, the same as a stored False; use CCAtivoHasValue to
            ' tell the two apart.
            Return If(tmpValue Is Nothing, false, tmpValue.Value)
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.CCAtivo, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CCAtivoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.CCAtivo) Is Nothing 
        End Get      
        Set(ByVal value As Boolean)
             If Not value Then
                  SetColumnValue(Columns.CCAtivo, Nothing)
             Else
                  Dim tmpValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.CCAtivo)
                  If value And (tmpValue Is Nothing) Then
                       ' Enabling the flag on a null column writes False, the same value the
                       ' getter already returned for null.
                       SetColumnValue(Columns.CCAtivo, false)
                  End If
            End If
        End Set
    End Property
    
#End Region

#Region "Shared Methods"
    
    ''' <summary>
    ''' Creates and saves a new row from the arguments. The key is left for the database to
    ''' generate. Every nullable column gets a non-null value here, because the typed parameters
    ''' cannot carry null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer,ByVal varSigla As String,ByVal varNomeCentroCustos As String,ByVal varAnoEconomico As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varCCAtivo As Boolean)
	    Dim item As New D_CentroCustos()
	    
        item.FK_Escola = varFK_Escola
        
        item.Sigla = varSigla
        
        item.NomeCentroCustos = varNomeCentroCustos
        
        item.AnoEconomico = varAnoEconomico
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.CCAtivo = varCCAtivo
        
	
	    ' Outside a web request HttpContext.Current is Nothing, so the name comes from the
	    ' thread's principal; inside one, it comes from the request's authenticated user.
	    If HttpContext.Current is Nothing Then
	    item.Save(Thread.CurrentPrincipal.Identity.Name)
	    Else
	    item.Save(HttpContext.Current.User.Identity.Name)
	    End If
	
	End Sub
	
    ''' <summary>
    ''' Writes every column of the row identified by varPK_CentroCustos from the arguments, without
    ''' loading the row first. Any column the caller does not mean to change must be passed its
    ''' current value, or that value is overwritten.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_CentroCustos As Integer,ByVal varFK_Escola As Integer,ByVal varSigla As String,ByVal varNomeCentroCustos As String,ByVal varAnoEconomico As Integer,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varCCAtivo As Boolean)
		Dim item As New D_CentroCustos()
		
		item.PK_CentroCustos = varPK_CentroCustos
		
		item.FK_Escola = varFK_Escola
		
		item.Sigla = varSigla
		
		item.NomeCentroCustos = varNomeCentroCustos
		
		item.AnoEconomico = varAnoEconomico
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.CCAtivo = varCCAtivo
		
		' Marking the fresh object as not new makes Save update the existing row by its primary
		' key instead of inserting a new one.
		item.IsNew = false
		
	
	    If HttpContext.Current is Nothing Then
	    item.Save(Thread.CurrentPrincipal.Identity.Name)
	    Else
	    item.Save(HttpContext.Current.User.Identity.Name)
	    End If
	
	End Sub
    
#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' Each accessor reads by position, so indexes 0 to 9 rely on the order of the Columns.Add
    ''' calls in GetTableSchema; changing that order changes what every accessor returns.
    ''' </summary>
    Public Shared ReadOnly Property PK_CentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    end property
    
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    end property
    
    Public Shared ReadOnly Property SiglaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    end property
    
    Public Shared ReadOnly Property NomeCentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    end property
    
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    end property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    end property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    end property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    end property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    end property
    
    Public Shared ReadOnly Property CCAtivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    end property
    
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' The shared strings are the column keys passed to GetColumnValue and SetColumnValue, and each
    ''' must equal the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns

        Public x as integer
        Public Shared PK_CentroCustos As String = "PK_CentroCustos"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Sigla As String = "Sigla"
        Public Shared NomeCentroCustos As String = "NomeCentroCustos"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared CCAtivo As String = "CCAtivo"

    End Structure
#End Region

End Class
End Namespace
