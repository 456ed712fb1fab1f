' Maps the dbo table R_Diferenca, reached through the SubSonicProviderContabilidade provider, to
' an active-record type, and adds a list type whose records can be narrowed in memory. Every
' constructor, and the shared Schema accessor, first runs SetSQLProps, which builds the
' twelve-column schema once and registers it with the provider, so column metadata exists before
' any value is read or written. Typed properties read and write values through GetColumnValue and
' SetColumnValue, keyed by the shared names in Columns. The positional column accessors depend on
' the order in which the schema added its columns. Insert and Update build a fresh record from
' their arguments and save it under the current user's name.
Imports SubSonic
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the R_Diferenca table.
    ''' </summary>
    <Serializable> _
    Public Class R_Diferenca
        Inherits SubSonic.ActiveRecord(Of R_Diferenca)
        #Region ".ctors and Default Settings"
        
        ''' <summary>
        ''' Builds a new, unsaved record with the defaults set by SetDefaults; MarkNew flags it so a
        ''' later save inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' With True, ForceDefaults is used instead of SetDefaults; with False, no defaults step
        ''' runs at all, and the record is still marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wraps SetDefaults so the loading constructors share the same defaults step before values
        ''' are loaded over it.
        ''' </summary>
        Private Sub InitSetDefaults()
SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Defaults are applied first, then LoadByKey fills the record from the row whose primary
        ''' key, PK_Diferenca, matches keyID.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by an arbitrary column rather than by key; columnName should be one of the names
        ''' in Columns for the lookup to match this table.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
        
        ''' <summary>
        ''' Runs at the start of every constructor and on first Schema access, so the table metadata
        ''' is ready before the base class touches any column.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        
        #End Region
        
        #Region "Schema and Query Accessor"
        ''' <summary>
        ''' The schema is read lazily: if BaseSchema is still Nothing, it is built on demand, so
        ''' callers such as CreateQuery and the typed column accessors never see an empty schema.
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
        ''' Guarded by IsSchemaInitialized, so the column list is built and registered only once
        ''' however many records are constructed. The order of the Columns.Add calls fixes each
        ''' column's position in Schema.Columns.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("R_Diferenca", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPK_Diferenca As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_Diferenca.ColumnName = "PK_Diferenca"
                colvarPK_Diferenca.DataType = DbType.Int32
                colvarPK_Diferenca.MaxLength = 0
                ' The key is generated by the database, so the key a new record sends on insert is
                ' not what ends up stored.
                colvarPK_Diferenca.AutoIncrement = True
                colvarPK_Diferenca.IsNullable = False
                colvarPK_Diferenca.IsPrimaryKey = True
                colvarPK_Diferenca.IsForeignKey = False
                colvarPK_Diferenca.IsReadOnly = False
                
                ' Position 0, read back by PK_DiferencaColumn.
                schema.Columns.Add(colvarPK_Diferenca)
                
                Dim colvarDiferenca As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDiferenca.ColumnName = "Diferenca"
                colvarDiferenca.DataType = DbType.AnsiString
                ' Length limits here describe the column; MaxLength 0 is used for the numeric and
                ' date types, which have no length.
                colvarDiferenca.MaxLength = 255
                colvarDiferenca.AutoIncrement = False
                colvarDiferenca.IsNullable = True
                colvarDiferenca.IsPrimaryKey = False
                colvarDiferenca.IsForeignKey = False
                colvarDiferenca.IsReadOnly = False
                
                schema.Columns.Add(colvarDiferenca)
                
                Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTipo.ColumnName = "Tipo"
                colvarTipo.DataType = DbType.AnsiString
                colvarTipo.MaxLength = 50
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False
                
                schema.Columns.Add(colvarTipo)
                
                Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValor.ColumnName = "Valor"
                ' A floating-point column that allows nulls; the Valor property hides a null
                ' behind 0, so ValorHasValue is the way to tell them apart.
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False
                
                schema.Columns.Add(colvarValor)
                
                Dim colvarDataDiferenca As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataDiferenca.ColumnName = "DataDiferenca"
                colvarDataDiferenca.DataType = DbType.DateTime
                colvarDataDiferenca.MaxLength = 0
                colvarDataDiferenca.AutoIncrement = False
                colvarDataDiferenca.IsNullable = True
                colvarDataDiferenca.IsPrimaryKey = False
                colvarDataDiferenca.IsForeignKey = False
                colvarDataDiferenca.IsReadOnly = False
                
                schema.Columns.Add(colvarDataDiferenca)
                
                Dim colvarDataAnulacaoDiferenca As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataAnulacaoDiferenca.ColumnName = "DataAnulacaoDiferenca"
                colvarDataAnulacaoDiferenca.DataType = DbType.DateTime
                colvarDataAnulacaoDiferenca.MaxLength = 0
                colvarDataAnulacaoDiferenca.AutoIncrement = False
                colvarDataAnulacaoDiferenca.IsNullable = True
                colvarDataAnulacaoDiferenca.IsPrimaryKey = False
                colvarDataAnulacaoDiferenca.IsForeignKey = False
                colvarDataAnulacaoDiferenca.IsReadOnly = False
                
                schema.Columns.Add(colvarDataAnulacaoDiferenca)
                
                Dim colvarFK_RecMes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_RecMes.ColumnName = "FK_RecMes"
                colvarFK_RecMes.DataType = DbType.Int32
                colvarFK_RecMes.MaxLength = 0
                colvarFK_RecMes.AutoIncrement = False
                colvarFK_RecMes.IsNullable = True
                colvarFK_RecMes.IsPrimaryKey = False
                ' Marked as not a foreign key in this schema, so no related-record helpers are
                ' generated in the empty regions below.
                colvarFK_RecMes.IsForeignKey = False
                colvarFK_RecMes.IsReadOnly = False
                
                schema.Columns.Add(colvarFK_RecMes)
                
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
                
                Dim colvarContaPOCDoBanco As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarContaPOCDoBanco.ColumnName = "ContaPOCDoBanco"
                colvarContaPOCDoBanco.DataType = DbType.AnsiString
                colvarContaPOCDoBanco.MaxLength = 100
                colvarContaPOCDoBanco.AutoIncrement = False
                colvarContaPOCDoBanco.IsNullable = True
                colvarContaPOCDoBanco.IsPrimaryKey = False
                colvarContaPOCDoBanco.IsForeignKey = False
                colvarContaPOCDoBanco.IsReadOnly = False
                
                schema.Columns.Add(colvarContaPOCDoBanco)
                
                ' BaseSchema is assigned before the provider registration, so Schema returns this
                ' table even if the registration call throws.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("R_Diferenca",schema)
            End If
        End Sub
        
        ''' <summary>
        ''' Goes through Schema rather than BaseSchema, so a query can be created before any record
        ''' is constructed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
        
        #End Region
        
        #Region "Props"
          
        ''' <summary>
        ''' The key is set directly without a nullable check, because the column does not allow
        ''' nulls.
        ''' </summary>
        <XmlAttribute("PK_Diferenca")> _
        Public Property PK_Diferenca() As Integer 
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Diferenca)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Diferenca, value)
            End Set
        End Property
          
        <XmlAttribute("Diferenca")> _
        Public Property Diferenca() As String 
            Get
                ' String columns return whatever is stored, including Nothing for a null database
                ' value; no substitute is applied.
                Return GetColumnValue(Of String)(Columns.Diferenca)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Diferenca, value)
            End Set
        End Property
          
        <XmlAttribute("Tipo")> _
        Public Property Tipo() As String 
            Get
                Return GetColumnValue(Of String)(Columns.Tipo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Tipo, value)
            End Set
        End Property
          
        <XmlAttribute("Valor")> _
        Public Property Valor() As Double 
            Get
                ' A null value comes back as 0, so a stored 0 and a null both read as 0. For
                ' example, after ValorHasValue = False, Valor still returns 0.
                Dim temp As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                Return If(temp.HasValue, temp.Value, CType(0, Double))
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Excluded from XML so only the value itself is serialized; this is the flag that
        ''' separates a null Valor from 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False stores Nothing, making the column null. True writes 0 only when the column
                ' is currently null, so an existing value such as 12.5 is left unchanged.
                Dim temp As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If Not value Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property
          
        <XmlAttribute("DataDiferenca")> _
        Public Property DataDiferenca() As DateTime 
            Get
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataDiferenca)
                ' A null date comes back as 1 January 1900, so that date and null read the same
                ' through this property.
                Return If(temp.HasValue, temp.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataDiferenca, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property DataDiferencaHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DataDiferenca).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Setting True on a null date stores 1 January 1900, the same value the getter
                ' returns for null; setting it on a present date changes nothing.
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataDiferenca)
                If Not value Then
                    SetColumnValue(Columns.DataDiferenca, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.DataDiferenca, CType(New DateTime(1900, 1, 1), DateTime))
                End If
            End Set
        End Property
          
        <XmlAttribute("DataAnulacaoDiferenca")> _
        Public Property DataAnulacaoDiferenca() As DateTime 
            Get
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAnulacaoDiferenca)
                ' Same null handling as DataDiferenca: a null annulment date reads as 1 January
                ' 1900.
                Return If(temp.HasValue, temp.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataAnulacaoDiferenca, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property DataAnulacaoDiferencaHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DataAnulacaoDiferenca).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False clears the annulment date to null; True fills it with 1 January 1900 only
                ' when no date is present.
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAnulacaoDiferenca)
                If Not value Then
                    SetColumnValue(Columns.DataAnulacaoDiferenca, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.DataAnulacaoDiferenca, CType(New DateTime(1900, 1, 1), DateTime))
                End If
            End Set
        End Property
          
        <XmlAttribute("FK_RecMes")> _
        Public Property FK_RecMes() As Integer 
            Get
                Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RecMes)
                ' A null key reads as 0, so a record with no FK_RecMes and one pointing at 0 look
                ' the same here.
                Return If(temp.HasValue, temp.Value, CType(0, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_RecMes, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_RecMesHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_RecMes).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' CType(Nothing, Integer) evaluates to 0 in Visual Basic, so setting True on a
                ' null FK_RecMes stores 0.
                Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RecMes)
                If Not value Then
                    SetColumnValue(Columns.FK_RecMes, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.FK_RecMes, CType(Nothing, Integer))
                End If
            End Set
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime 
            Get
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' Null creation timestamps read as 1 January 1900.
                Return If(temp.HasValue, temp.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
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
            Set(ByVal value As Boolean)
                ' Clears CreatedOn to null on False, or fills a null CreatedOn with 1 January 1900
                ' on True.
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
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
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                ' Null modification timestamps read as 1 January 1900.
                Return If(temp.HasValue, temp.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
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
            Set(ByVal value As Boolean)
                ' Clears ModifiedOn to null on False, or fills a null ModifiedOn with 1 January
                ' 1900 on True.
                Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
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
          
        <XmlAttribute("ContaPOCDoBanco")> _
        Public Property ContaPOCDoBanco() As String 
            Get
                ' Returned as stored, so Nothing comes back for a null value.
                Return GetColumnValue(Of String)(Columns.ContaPOCDoBanco)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ContaPOCDoBanco, value)
            End Set
        End Property
        
        #End Region
        
        #Region "ForeignKey Properties"
        
        #End Region
        
        #Region "Many To Many Helpers"
        
        #End Region
        
        #Region "ObjectDataSource support"
        
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varDiferenca As String,varTipo As String,varValor As Double,varDataDiferenca As DateTime,varDataAnulacaoDiferenca As DateTime,varFK_RecMes As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varContaPOCDoBanco As String)
            ' The parameterless constructor marks the record new, so the Save below inserts a row
            ' rather than updating one.
            Dim item As New R_Diferenca()
            
            item.Diferenca = varDiferenca
            
            item.Tipo = varTipo
            
            ' The numeric and date parameters cannot be Nothing, so this path always writes a
            ' value to those nullable columns; a caller passing 0 or 1 January 1900 stores those
            ' values, not null.
            item.Valor = varValor
            
            item.DataDiferenca = varDataDiferenca
            
            item.DataAnulacaoDiferenca = varDataAnulacaoDiferenca
            
            item.FK_RecMes = varFK_RecMes
            
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.ContaPOCDoBanco = varContaPOCDoBanco
            
        ' Inside a web request the request user's name is passed to Save; otherwise the current
        ' thread principal's name is used.
        If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Diferenca As Integer,varDiferenca As String,varTipo As String,varValor As Double,varDataDiferenca As DateTime,varDataAnulacaoDiferenca As DateTime,varFK_RecMes As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varContaPOCDoBanco As String)
            ' A blank record is filled entirely from the arguments instead of being loaded first,
            ' so every column, including CreatedOn and CreatedBy, is written from what the caller
            ' passes.
            Dim item As New R_Diferenca()
            
                ' The key chooses which existing row is updated; the other arguments replace all
                ' of its stored values.
                item.PK_Diferenca = varPK_Diferenca
            
                item.Diferenca = varDiferenca
            
                item.Tipo = varTipo
            
                item.Valor = varValor
            
                item.DataDiferenca = varDataDiferenca
            
                item.DataAnulacaoDiferenca = varDataAnulacaoDiferenca
            
                item.FK_RecMes = varFK_RecMes
            
                item.CreatedOn = varCreatedOn
            
                item.CreatedBy = varCreatedBy
            
                item.ModifiedOn = varModifiedOn
            
                item.ModifiedBy = varModifiedBy
            
                item.ContaPOCDoBanco = varContaPOCDoBanco
            ' Clearing IsNew makes Save treat the record as an existing row and issue an update
            ' for PK_Diferenca instead of an insert.
            item.IsNew = False
            
        ' Same choice of user name as in Insert: the request user when an HTTP context exists,
        ' else the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        #End Region
        
        #Region "Typed Columns"
        
        ''' <summary>
        ''' Indexes by position, so each accessor relies on GetTableSchema adding columns in this
        ''' order; PK_Diferenca was added first, hence 0.
        ''' </summary>
        Public Shared ReadOnly Property PK_DiferencaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property DiferencaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                ' Valor is the fourth column added, so it sits at index 3.
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataDiferencaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataAnulacaoDiferencaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_RecMesColumn() As TableSchema.TableColumn
            Get
                ' FK_RecMes is the seventh column added, hence index 6.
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
        
        Public Shared ReadOnly Property ContaPOCDoBancoColumn() As TableSchema.TableColumn
            Get
                ' ContaPOCDoBanco is the last of the twelve columns added, hence index 11.
                Return Schema.Columns(11)
            End Get
        End Property
        
        #End Region
        
        #Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings; the property accessors use them as keys for
        ''' GetColumnValue and SetColumnValue.
        ''' </summary>
        Public Structure Columns
        
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member; this field only
            ''' satisfies that rule and carries no data.
            ''' </summary>
            Dim x As Integer
        
            ''' <summary>
            ''' These are shared fields rather than constants, so each must still match the
            ''' ColumnName given in GetTableSchema.
            ''' </summary>
            Public Shared PK_Diferenca As String = "PK_Diferenca"
            Public Shared Diferenca As String = "Diferenca"
            Public Shared Tipo As String = "Tipo"
            Public Shared Valor As String = "Valor"
            Public Shared DataDiferenca As String = "DataDiferenca"
            Public Shared DataAnulacaoDiferenca As String = "DataAnulacaoDiferenca"
            Public Shared FK_RecMes As String = "FK_RecMes"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared ContaPOCDoBanco As String = "ContaPOCDoBanco"
        End Structure
        
        #End Region
        
    End Class
End Namespace
'ENTRADAS CONTA CORRENTE
Namespace DALContab
    ''' <summary>
    ''' A serializable list of R_RecMes records; Filter narrows it in memory using the where
    ''' conditions held by the base list.
    ''' </summary>
    <Serializable> _
    Public Class R_RecMesCollection
        Inherits SubSonic.ActiveList(Of R_RecMes, R_RecMesCollection)
        Public Sub New()
        End Sub
        
        
        ''' <summary>
        ''' Removes, in place, every item that fails an Equals condition in wheres, and returns this
        ''' same list rather than a copy.
        ''' </summary>
        Public Function Filter() As R_RecMesCollection
            
            ' Walking from the last index down means removing an item never shifts the positions
            ' of items not yet visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As R_RecMes = Me(i)
                ' Each condition is tested in turn; the first failed condition removes the item
                ' and ends the checks for it.
                For Each w As SubSonic.Where In wheres
                    Dim remove As Boolean = False
                    
                    ' The condition's column name is looked up as a property name on the item, so
                    ' it must match a public property of R_RecMes.
                    Dim pi As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim value As Object = pi.GetValue(item, Nothing)
                        ' Only Comparison.Equals is handled; a condition with any other comparison
                        ' never causes removal.
                        Select Case w.Comparison
                            
                            Case Comparison.Equals
                                'use equals
                                If Not Object.Equals(value, w.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        ' The item is removed by value rather than by index i; the list is still
                        ' walked by index, so the loop position stays correct.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
        
    End Class
    
End Namespace
