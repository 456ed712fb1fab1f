' Maps one row of the dbo.E_PropOrcamentoAux table onto a SubSonic ActiveRecord whose typed
' properties read and write column values by name. Every constructor first builds or reuses the
' shared table schema, which is registered with the SubSonicProviderContabilidade provider. It
' then either applies defaults and marks the object new, or loads an existing row. Nullable
' integer and date columns appear as non-nullable properties that return 0 or a fixed date for
' NULL, and companion HasValue properties read or set the real NULL state. Shared Insert and
' Update methods build an object from plain arguments and save it under the current identity name;
' the positional column accessors and the Columns names both depend on the order and spelling
' fixed in GetTableSchema.
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab

    #Region "E_PropOrcamentoAux Active Record Class"
    '''<summary>
    '''  Active Record object which wraps a row in the E_PropOrcamentoAux table.
    '''</summary>
    <Serializable()> _
    Public Class E_PropOrcamentoAux
        Inherits ActiveRecord(Of E_PropOrcamentoAux)
        #Region ".ctors and Default Settings"
        
        ''' <summary>
        ''' Creates a blank record: the schema comes first so SetDefaults can work against its
        ''' columns, then MarkNew so that a later Save inserts a row rather than updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
    InitSetDefaults()
    MarkNew()
        End Sub
        
        ''' <summary>
        ''' Creates a blank record marked new, applying ForceDefaults only when useDatabaseDefaults
        ''' is True; when it is False no defaults are applied, unlike the parameterless constructor,
        ''' which always runs SetDefaults.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        
    	''' <summary>
    	''' Shared by the parameterless, key and column-value constructors; the Boolean constructor
    	''' does not call it.
    	''' </summary>
    	Private Sub InitSetDefaults()
    		SetDefaults()
        End Sub       
        
        ''' <summary>
        ''' Loads the row whose primary key, PK_PropOrcamentoAux, equals keyID, after the schema and
        ''' defaults are in place.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
            
        ''' <summary>
        ''' Loads by matching one column, named as in the Columns structure, against columnValue,
        ''' for example LoadByParam(Columns.IdEscola, 5).
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Called first by every constructor and by Schema, so the column definitions exist before
        ''' any value is read, written or loaded.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
               
        ''' <summary>
        ''' Builds the schema on first access, so shared members such as CreateQuery and the column
        ''' accessors work before any instance has been constructed.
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
        ''' Builds the column list once per type: IsSchemaInitialized guards later calls, so
        ''' construction and provider registration happen only on the first call. The Add order
        ''' below fixes the indexes 0 to 11 that the accessors in the Columns Struct region rely on,
        ''' so adding or reordering a column here means changing those indexes too.
        ''' </summary>
        Private Shared Sub GetTableSchema()           
            If Not IsSchemaInitialized Then            
                'Schema declaration
                Dim tblSchema As New TableSchema.Table("E_PropOrcamentoAux", TableType.Table,DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns
                
                Dim colvarPK_PropOrcamentoAux As New TableSchema.TableColumn(tblSchema)
                colvarPK_PropOrcamentoAux.ColumnName = "PK_PropOrcamentoAux"
                colvarPK_PropOrcamentoAux.DataType = DbType.Int32
                colvarPK_PropOrcamentoAux.MaxLength = 0
                ' The database generates the key on insert, so Insert takes no key argument while
                ' Update does.
                colvarPK_PropOrcamentoAux.AutoIncrement = true
                colvarPK_PropOrcamentoAux.IsNullable = false
                colvarPK_PropOrcamentoAux.IsPrimaryKey = true
                colvarPK_PropOrcamentoAux.IsForeignKey = false
                colvarPK_PropOrcamentoAux.IsReadOnly = false
                tblSchema.Columns.Add(colvarPK_PropOrcamentoAux)
                
                Dim colvarAnoEconomico As New TableSchema.TableColumn(tblSchema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = false
                ' Every column except the key is nullable, which is why the integer and date
                ' properties map NULL to a substitute value and have HasValue companions.
                colvarAnoEconomico.IsNullable = true
                colvarAnoEconomico.IsPrimaryKey = false
                colvarAnoEconomico.IsForeignKey = false
                colvarAnoEconomico.IsReadOnly = false
                tblSchema.Columns.Add(colvarAnoEconomico)
                
                Dim colvarIdEscola As New TableSchema.TableColumn(tblSchema)
                colvarIdEscola.ColumnName = "IdEscola"
                colvarIdEscola.DataType = DbType.Int32
                colvarIdEscola.MaxLength = 0
                colvarIdEscola.AutoIncrement = false
                colvarIdEscola.IsNullable = true
                colvarIdEscola.IsPrimaryKey = false
                colvarIdEscola.IsForeignKey = false
                colvarIdEscola.IsReadOnly = false
                tblSchema.Columns.Add(colvarIdEscola)
                
                Dim colvarFF As New TableSchema.TableColumn(tblSchema)
                colvarFF.ColumnName = "FF"
                ' AnsiString is a non-Unicode character type; MaxLength 15 is the width declared
                ' for both FF and Atividade.
                colvarFF.DataType = DbType.AnsiString
                colvarFF.MaxLength = 15
                colvarFF.AutoIncrement = false
                colvarFF.IsNullable = true
                colvarFF.IsPrimaryKey = false
                colvarFF.IsForeignKey = false
                colvarFF.IsReadOnly = false
                tblSchema.Columns.Add(colvarFF)
                
                Dim colvarAtividade As New TableSchema.TableColumn(tblSchema)
                colvarAtividade.ColumnName = "Atividade"
                colvarAtividade.DataType = DbType.AnsiString
                colvarAtividade.MaxLength = 15
                colvarAtividade.AutoIncrement = false
                colvarAtividade.IsNullable = true
                colvarAtividade.IsPrimaryKey = false
                colvarAtividade.IsForeignKey = false
                colvarAtividade.IsReadOnly = false
                tblSchema.Columns.Add(colvarAtividade)
                
                Dim colvarGrupo As New TableSchema.TableColumn(tblSchema)
                colvarGrupo.ColumnName = "Grupo"
                colvarGrupo.DataType = DbType.AnsiString
                colvarGrupo.MaxLength = 255
                colvarGrupo.AutoIncrement = false
                colvarGrupo.IsNullable = true
                colvarGrupo.IsPrimaryKey = false
                colvarGrupo.IsForeignKey = false
                colvarGrupo.IsReadOnly = false
                tblSchema.Columns.Add(colvarGrupo)
                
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
                colvarCreatedBy.MaxLength = 250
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
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = false
                colvarModifiedBy.IsNullable = true
                colvarModifiedBy.IsPrimaryKey = false
                colvarModifiedBy.IsForeignKey = false
                colvarModifiedBy.IsReadOnly = false
                tblSchema.Columns.Add(colvarModifiedBy)
                
                Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = false
                colvarDeletedOn.IsNullable = true
                colvarDeletedOn.IsPrimaryKey = false
                colvarDeletedOn.IsForeignKey = false
                colvarDeletedOn.IsReadOnly = false
                tblSchema.Columns.Add(colvarDeletedOn)
                
                Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = false
                colvarDeletedBy.IsNullable = true
                colvarDeletedBy.IsPrimaryKey = false
                colvarDeletedBy.IsForeignKey = false
                colvarDeletedBy.IsReadOnly = false
                tblSchema.Columns.Add(colvarDeletedBy)
                
                ' BaseSchema is assigned before registration so that Schema returns this table
                ' from now on; registering it with the provider lets queries find the table by
                ' name.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_PropOrcamentoAux",tblSchema)
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a SubSonic Query over this table; going through Schema triggers schema
        ''' construction if it has not happened yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
        
        #End Region
        
        #Region "Props"
          
        ''' <summary>
        ''' Primary key value; Update assigns it so that Save targets that existing row.
        ''' </summary>
        <XmlAttribute("PK_PropOrcamentoAux")> _
        Public Property PK_PropOrcamentoAux() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_PropOrcamentoAux)
            End Get
            Set (ByVal value As Integer)
                SetColumnValue(Columns.PK_PropOrcamentoAux, value)
            End Set
        End Property
        
        ''' <summary>
        ''' A NULL column reads as 0, so a 0 from this getter cannot tell a stored zero from a
        ''' missing value; AnoEconomicoHasValue tells them apart. Assigning any Integer, 0 included,
        ''' stores a non-NULL value.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
            Get
                ' Read as Nullable(Of Integer) so that a NULL column can be detected through
                ' HasValue before it is unwrapped.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set (ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Returns True when the column holds a non-NULL value. Setting False writes NULL; setting
        ''' True writes 0 only when the column is currently NULL, so a stored 5 stays 5 rather than
        ''' being reset.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) IsNot Nothing Then Return True Else Return False
            End Get
            Set (ByVal value As Boolean)
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)    
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same NULL-as-0 mapping as AnoEconomico; use IdEscolaHasValue to tell NULL from a stored
        ''' 0.
        ''' </summary>
        <XmlAttribute("IdEscola")> _
        Public Property IdEscola() As Integer
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set (ByVal value As Integer)
                SetColumnValue(Columns.IdEscola, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same rule as AnoEconomicoHasValue: False clears the column to NULL, and True fills in 0
        ''' only when it is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property IdEscolaHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola) IsNot Nothing Then Return True Else Return False
            End Get
            Set (ByVal value As Boolean)
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.IdEscola)    
                If Not value Then
                    SetColumnValue(Columns.IdEscola, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.IdEscola, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' String columns come back exactly as stored, so a NULL reads as Nothing and no HasValue
        ''' companion is needed.
        ''' </summary>
        <XmlAttribute("FF")> _
        Public Property FF() As String
            Get
                Return GetColumnValue(Of String)(Columns.FF)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.FF, value)
            End Set
        End Property
        
        <XmlAttribute("Atividade")> _
        Public Property Atividade() As String
            Get
                Return GetColumnValue(Of String)(Columns.Atividade)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.Atividade, value)
            End Set
        End Property
        
        <XmlAttribute("Grupo")> _
        Public Property Grupo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Grupo)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.Grupo, value)
            End Set
        End Property
        
        ''' <summary>
        ''' A NULL column reads as the fixed default date in the Else branch rather than failing, so
        ''' that date can mean no value; CreatedOnHasValue tells which case applies. Setting any
        ''' Date stores it as non-NULL.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As Date
            Get
                Dim result As System.Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not result Is Nothing Then
                    ' The non-empty Nullable(Of Date) converts implicitly to the Date return type
                    ' here.
                    Return result
                Else
                    Return New Date(1900, 1, 1)
                End If
            End Get
            Set (ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Setting True on a NULL column stores the same default date that the getter substitutes,
        ''' so CreatedOn returns the same value as before but the row now holds a real one.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) IsNot Nothing Then Return True Else Return False
            End Get
            Set (ByVal value As Boolean)
                Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)    
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property
        
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same NULL handling as CreatedOn: a NULL reads as the default date, and
        ''' ModifiedOnHasValue distinguishes the two cases.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As Date
            Get
                Dim result As System.Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return New Date(1900, 1, 1)
                End If
            End Get
            Set (ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        ''' <summary>
        ''' False clears ModifiedOn to NULL; True stores the default date only when it is currently
        ''' NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) IsNot Nothing Then Return True Else Return False
            End Get
            Set (ByVal value As Boolean)
                Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)    
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property
        
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same NULL handling as CreatedOn; check DeletedOnHasValue before treating the returned
        ''' date as real.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As Date
            Get
                Dim result As System.Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return New Date(1900, 1, 1)
                End If
            End Get
            Set (ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        
        ''' <summary>
        ''' False clears DeletedOn to NULL; True stores the default date only when it is currently
        ''' NULL and leaves an existing date untouched.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn) IsNot Nothing Then Return True Else Return False
            End Get
            Set (ByVal value As Boolean)
                Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)    
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property
        
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property
        
        
        #End Region
    
    
        #Region "Shared Functions"
        '''<summary>
        ''' Inserts a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Insert(ByVal varAnoEconomico As Integer,ByVal varIdEscola As Integer,ByVal varFF As String,ByVal varAtividade As String,ByVal varGrupo As String,ByVal varCreatedOn As Date,ByVal varCreatedBy As String,ByVal varModifiedOn As Date,ByVal varModifiedBy As String,ByVal varDeletedOn As Date,ByVal varDeletedBy As String)
            ' Builds a record through the parameterless constructor, which marks it new, copies
            ' every argument into it and saves it, with the database assigning the key. The
            ' Integer and Date parameters cannot be Nothing, so every nullable numeric and date
            ' column is written non-NULL; storing NULL in one needs an instance and its HasValue
            ' setters.
            Dim item As New E_PropOrcamentoAux()
            
            item.AnoEconomico = varAnoEconomico
            
            item.IdEscola = varIdEscola
            
            item.FF = varFF
            
            item.Atividade = varAtividade
            
            item.Grupo = varGrupo
            
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.DeletedOn = varDeletedOn
            
            item.DeletedBy = varDeletedBy
            
        ' Inside a web request the request user's identity name is passed to Save; otherwise the
        ' current thread principal's name is used.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
        End Sub
        
        '''<summary>
        ''' Updates a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Update(ByVal varPK_PropOrcamentoAux As Integer,ByVal varAnoEconomico As Integer,ByVal varIdEscola As Integer,ByVal varFF As String,ByVal varAtividade As String,ByVal varGrupo As String,ByVal varCreatedOn As Date,ByVal varCreatedBy As String,ByVal varModifiedOn As Date,ByVal varModifiedBy As String,ByVal varDeletedOn As Date,ByVal varDeletedBy As String)
            ' Overwrites every column of the row keyed by varPK_PropOrcamentoAux without reading
            ' it first, so each column that should stay unchanged must still be passed its current
            ' value.
            Dim item As New E_PropOrcamentoAux()
            
                item.PK_PropOrcamentoAux = varPK_PropOrcamentoAux
            
                item.AnoEconomico = varAnoEconomico
            
                item.IdEscola = varIdEscola
            
                item.FF = varFF
            
                item.Atividade = varAtividade
            
                item.Grupo = varGrupo
            
                item.CreatedOn = varCreatedOn
            
                item.CreatedBy = varCreatedBy
            
                item.ModifiedOn = varModifiedOn
            
                item.ModifiedBy = varModifiedBy
            
                item.DeletedOn = varDeletedOn
            
                item.DeletedBy = varDeletedBy
            
            ' The parameterless constructor marked the object new; clearing IsNew makes Save
            ' update the row with the given key instead of inserting a new row.
            item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
        End Sub
        
        #End Region
    
        #Region "Columns Struct"
        ''' <summary>
        ''' The accessors index Schema.Columns by position, so each index must match the Add order
        ''' in GetTableSchema, from 0 for the key to 11 for DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property PK_PropOrcamentoAuxColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property GrupoColumn() As TableSchema.TableColumn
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
        
        ''' <summary>
        ''' Index 11 is the last column added in GetTableSchema, so a new column would take index
        ''' 12.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property
        
        #End Region	
    
        #Region "Columns Struct"
        ''' <summary>
        ''' Column names as strings, used by every property getter and setter and by LoadByParam
        ''' callers; each must match a ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
        
            Public x As Integer
        
             Public shared PK_PropOrcamentoAux As String = "PK_PropOrcamentoAux"
             Public shared AnoEconomico As String = "AnoEconomico"
             Public shared IdEscola As String = "IdEscola"
             Public shared FF As String = "FF"
             Public shared Atividade As String = "Atividade"
             Public shared Grupo As String = "Grupo"
             Public shared CreatedOn As String = "CreatedOn"
             Public shared CreatedBy As String = "CreatedBy"
             Public shared ModifiedOn As String = "ModifiedOn"
             Public shared ModifiedBy As String = "ModifiedBy"
             Public shared DeletedOn As String = "DeletedOn"
             Public shared DeletedBy As String = "DeletedBy"
        End Structure
        #End Region
    End Class
    #End Region

End Namespace
