' Maps each row of the D_ProcessamentoIncompleto table to a SubSonic ActiveRecord object.
' GetTableSchema builds the table's column schema once, on first use, and registers it with the
' SubSonicProviderContabilidade provider. Every constructor and the Schema property go through
' SetSQLProps first, so the schema exists before defaults are applied or a row is loaded.
' Properties read and write values by the names in the Columns structure. They turn database nulls
' into 0 or a fixed DateTime(1900, 1, 1), and HasValue companions tell those apart from stored
' values. Shared Insert and Update fill a fresh instance from parameters and save it under the
' current user's name.
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Namespace DALContab

'''<summary>
''' This is an ActiveRecord class which wraps the D_ProcessamentoIncompleto table.
'''</summary>
<Serializable()> _
Public Class D_ProcessamentoIncompleto
    Inherits ActiveRecord(Of D_ProcessamentoIncompleto)
    
#Region "Default Settings"
    
    ''' <summary>
    ''' Runs the base class's SetDefaults. The parameterless, key and column-value constructors call
    ''' it after the schema is set up, while New(Boolean) skips it.
    ''' </summary>
    Private Sub InitSetDefaults()
    
        SetDefaults()
        
    End Sub
    
#End Region

#Region "Constructors"
        
    ''' <summary>
    ''' Creates an unsaved record. The schema is ensured first, then defaults are applied, and
    ''' MarkNew flags the object as new; Update later clears that same state through IsNew.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults is used in place of InitSetDefaults. When it
    ''' is False, no defaults step runs at all and the record is only marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then ForceDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Loads an existing row by its primary key after defaults are set, so loaded column values
    ''' replace the defaults. Unlike New(), it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads by one column's value after defaults are set. The Columns structure holds the same
    ''' name strings the schema declares, such as "FK_Escola", for use as columnName.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub

#End Region

#Region "Schema and Query Accessor"
    
    ''' <summary>
    ''' Built lazily. The first read finds BaseSchema empty and calls SetSQLProps, which fills it,
    ''' and later reads return the same table object. The typed column properties and CreateQuery
    ''' all depend on this.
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
    ''' Single entry point for schema setup, called at the start of every constructor and by Schema.
    ''' Repeated calls do no extra building because GetTableSchema checks IsSchemaInitialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps() 
        GetTableSchema()
    End Sub
    
    ''' <summary>
    ''' Builds the table description once, guarded by IsSchemaInitialized. The order of the
    ''' Columns.Add calls fixes each column's index, from PK_ProcessamentoIncompleto at 0 to
    ''' DeletedBy at 11. The typed column properties below read Schema.Columns by those indexes, so
    ''' reordering or inserting a column here shifts what they return.
    ''' </summary>
    Private Shared Sub GetTableSchema()
    
        If Not IsSchemaInitialized Then
        'Schema declaration
        Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_ProcessamentoIncompleto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
        schemaTable.Columns = New TableSchema.TableColumnCollection()
        schemaTable.SchemaName = "dbo"
        
        ' Primary key: Int32, auto-incremented and not nullable, the only column declared that
        ' way. Its property therefore returns a plain Integer with no HasValue companion.
        Dim colvarPK_ProcessamentoIncompleto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarPK_ProcessamentoIncompleto.ColumnName = "PK_ProcessamentoIncompleto"
        colvarPK_ProcessamentoIncompleto.DataType = DbType.Int32
        colvarPK_ProcessamentoIncompleto.MaxLength = 0
        colvarPK_ProcessamentoIncompleto.AutoIncrement = True
        colvarPK_ProcessamentoIncompleto.IsNullable = False
        colvarPK_ProcessamentoIncompleto.IsPrimaryKey = True
        colvarPK_ProcessamentoIncompleto.IsForeignKey = False
        colvarPK_ProcessamentoIncompleto.IsReadOnly = False
        schemaTable.Columns.Add(colvarPK_ProcessamentoIncompleto)
        
        ' Nullable Int32 declared with IsForeignKey False, so the schema carries no relation for
        ' it. FK_OrigemRegisto is declared the same way.
        Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarFK_Escola.ColumnName = "FK_Escola"
        colvarFK_Escola.DataType = DbType.Int32
        colvarFK_Escola.MaxLength = 0
        colvarFK_Escola.AutoIncrement = False
        colvarFK_Escola.IsNullable = True
        colvarFK_Escola.IsPrimaryKey = False
        colvarFK_Escola.IsForeignKey = False
        colvarFK_Escola.IsReadOnly = False
        schemaTable.Columns.Add(colvarFK_Escola)
        
        ' Nullable Int32; like FK_Escola, it surfaces as 0 through its property when null.
        Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarAnoEconomico.ColumnName = "AnoEconomico"
        colvarAnoEconomico.DataType = DbType.Int32
        colvarAnoEconomico.MaxLength = 0
        colvarAnoEconomico.AutoIncrement = False
        colvarAnoEconomico.IsNullable = True
        colvarAnoEconomico.IsPrimaryKey = False
        colvarAnoEconomico.IsForeignKey = False
        colvarAnoEconomico.IsReadOnly = False
        schemaTable.Columns.Add(colvarAnoEconomico)
        
        ' String columns are AnsiString with explicit lengths: 100 here, 255 for Descricao and 250
        ' for each *By column. Numeric and date columns use MaxLength 0.
        Dim colvarTipoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarTipoRegisto.ColumnName = "TipoRegisto"
        colvarTipoRegisto.DataType = DbType.AnsiString
        colvarTipoRegisto.MaxLength = 100
        colvarTipoRegisto.AutoIncrement = False
        colvarTipoRegisto.IsNullable = True
        colvarTipoRegisto.IsPrimaryKey = False
        colvarTipoRegisto.IsForeignKey = False
        colvarTipoRegisto.IsReadOnly = False
        schemaTable.Columns.Add(colvarTipoRegisto)
        
        Dim colvarFK_OrigemRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarFK_OrigemRegisto.ColumnName = "FK_OrigemRegisto"
        colvarFK_OrigemRegisto.DataType = DbType.Int32
        colvarFK_OrigemRegisto.MaxLength = 0
        colvarFK_OrigemRegisto.AutoIncrement = False
        colvarFK_OrigemRegisto.IsNullable = True
        colvarFK_OrigemRegisto.IsPrimaryKey = False
        colvarFK_OrigemRegisto.IsForeignKey = False
        colvarFK_OrigemRegisto.IsReadOnly = False
        schemaTable.Columns.Add(colvarFK_OrigemRegisto)
        
        Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarDescricao.ColumnName = "Descricao"
        colvarDescricao.DataType = DbType.AnsiString
        colvarDescricao.MaxLength = 255
        colvarDescricao.AutoIncrement = False
        colvarDescricao.IsNullable = True
        colvarDescricao.IsPrimaryKey = False
        colvarDescricao.IsForeignKey = False
        colvarDescricao.IsReadOnly = False
        schemaTable.Columns.Add(colvarDescricao)
        
        ' The six audit columns from CreatedOn to DeletedBy are all nullable. The three DateTime
        ' ones read back as DateTime(1900, 1, 1) through their properties when null.
        Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarCreatedOn.ColumnName = "CreatedOn"
        colvarCreatedOn.DataType = DbType.DateTime
        colvarCreatedOn.MaxLength = 0
        colvarCreatedOn.AutoIncrement = False
        colvarCreatedOn.IsNullable = True
        colvarCreatedOn.IsPrimaryKey = False
        colvarCreatedOn.IsForeignKey = False
        colvarCreatedOn.IsReadOnly = False
        schemaTable.Columns.Add(colvarCreatedOn)
        
        Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarCreatedBy.ColumnName = "CreatedBy"
        colvarCreatedBy.DataType = DbType.AnsiString
        colvarCreatedBy.MaxLength = 250
        colvarCreatedBy.AutoIncrement = False
        colvarCreatedBy.IsNullable = True
        colvarCreatedBy.IsPrimaryKey = False
        colvarCreatedBy.IsForeignKey = False
        colvarCreatedBy.IsReadOnly = False
        schemaTable.Columns.Add(colvarCreatedBy)
        
        Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarModifiedOn.ColumnName = "ModifiedOn"
        colvarModifiedOn.DataType = DbType.DateTime
        colvarModifiedOn.MaxLength = 0
        colvarModifiedOn.AutoIncrement = False
        colvarModifiedOn.IsNullable = True
        colvarModifiedOn.IsPrimaryKey = False
        colvarModifiedOn.IsForeignKey = False
        colvarModifiedOn.IsReadOnly = False
        schemaTable.Columns.Add(colvarModifiedOn)
        
        Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarModifiedBy.ColumnName = "ModifiedBy"
        colvarModifiedBy.DataType = DbType.AnsiString
        colvarModifiedBy.MaxLength = 250
        colvarModifiedBy.AutoIncrement = False
        colvarModifiedBy.IsNullable = True
        colvarModifiedBy.IsPrimaryKey = False
        colvarModifiedBy.IsForeignKey = False
        colvarModifiedBy.IsReadOnly = False
        schemaTable.Columns.Add(colvarModifiedBy)
        
        Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarDeletedOn.ColumnName = "DeletedOn"
        colvarDeletedOn.DataType = DbType.DateTime
        colvarDeletedOn.MaxLength = 0
        colvarDeletedOn.AutoIncrement = False
        colvarDeletedOn.IsNullable = True
        colvarDeletedOn.IsPrimaryKey = False
        colvarDeletedOn.IsForeignKey = False
        colvarDeletedOn.IsReadOnly = False
        schemaTable.Columns.Add(colvarDeletedOn)
        
        Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
        colvarDeletedBy.ColumnName = "DeletedBy"
        colvarDeletedBy.DataType = DbType.AnsiString
        colvarDeletedBy.MaxLength = 250
        colvarDeletedBy.AutoIncrement = False
        colvarDeletedBy.IsNullable = True
        colvarDeletedBy.IsPrimaryKey = False
        colvarDeletedBy.IsForeignKey = False
        colvarDeletedBy.IsReadOnly = False
        schemaTable.Columns.Add(colvarDeletedBy)
        
        ' BaseSchema is what the Schema property checks, so once it is assigned, later Schema
        ' reads return this table instead of rebuilding.
        BaseSchema = schemaTable
        ' add this schema to the provider
        ' so we can query it later
        DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ProcessamentoIncompleto", schemaTable)
    End If
    
    End Sub
    
#End Region

#Region "Query Accessor"
    
    ''' <summary>
    ''' Returns a new SubSonic Query over this table. Reading Schema here builds the schema first if
    ''' no constructor has run yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
    
#End Region

#Region "Props"
    
    ''' <summary>
    ''' The non-nullable key is read directly as Integer. Update sets it to choose which row Save
    ''' writes.
    ''' </summary>
    <XmlAttribute("PK_ProcessamentoIncompleto")> _
    Public Property PK_ProcessamentoIncompleto() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ProcessamentoIncompleto)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ProcessamentoIncompleto, value)
        End Set
    End Property
    
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A database null is returned as 0, so this property cannot tell a null FK_Escola from
            ' a stored 0. For example, a row with FK_Escola NULL gives FK_Escola = 0 and
            ' FK_EscolaHasValue = False.
            Dim prop As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter always writes a value, never null. Clearing the column goes through
            ' FK_EscolaHasValue = False.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Excluded from XML serialization, so only the value property is written as an attribute and
    ''' the null state is not carried in XML.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes Nothing, making the column null. Setting True acts only when
            ' the column is null, and then writes 0. Example: with FK_Escola at 7, setting True
            ' leaves 7. With it null, setting True stores 0, so FK_Escola still reads 0 but
            ' HasValue now reads True.
            Dim prop As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' Same null-to-0 rule as FK_Escola; AnoEconomicoHasValue tells a null year from a
            ' stored 0.
            Dim prop As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null. True writes 0 on a null column and leaves any
            ' existing year unchanged.
            Dim prop As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("TipoRegisto")> _
    Public Property TipoRegisto() As String
        Get
            ' Returned as stored, so a null column reads as Nothing; the schema declares a
            ' 100-character AnsiString.
            Return GetColumnValue(Of String)(Columns.TipoRegisto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoRegisto, value)
        End Set
    End Property
    
    <XmlAttribute("FK_OrigemRegisto")> _
    Public Property FK_OrigemRegisto() As Integer
        Get
            ' Null reads as 0, as with the other nullable integers; FK_OrigemRegistoHasValue
            ' distinguishes the two cases.
            Dim prop As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrigemRegisto)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_OrigemRegisto, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property FK_OrigemRegistoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrigemRegisto).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes null. True fills a null column with 0 and otherwise keeps the current
            ' value.
            Dim prop As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrigemRegisto)
            If Not value Then
                SetColumnValue(Columns.FK_OrigemRegisto, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.FK_OrigemRegisto, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            ' Passed through unchanged, so null stays Nothing; the schema declares up to 255
            ' AnsiString characters.
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            ' A null CreatedOn reads as New DateTime(1900, 1, 1), so a null column and a stored
            ' value of that same instant look identical here. CreatedOnHasValue tells them apart.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not prop.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null. True on a null column writes the same
            ' DateTime(1900, 1, 1) the getter returns, so CreatedOn reads the same before and
            ' after, but HasValue flips to True.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Plain pass-through string; null stays Nothing.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            ' Same placeholder rule as CreatedOn: a null column reads as DateTime(1900, 1, 1).
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not prop.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors CreatedOnHasValue: False nulls the column, and True on a null column writes
            ' the DateTime(1900, 1, 1) value.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            ' Pass-through string, declared as up to 250 AnsiString characters.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            ' Null reads as DateTime(1900, 1, 1). DeletedOnHasValue is the way to tell whether a
            ' DeletedOn value is actually stored.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not prop.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = prop.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False nulls DeletedOn. True on a null column stores DateTime(1900, 1, 1), which Save
            ' then writes as a real value.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            ' Pass-through string; null stays Nothing.
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
    
#End Region

#Region "Inserts, Updates, Deletes and Uses"
    
    ''' <summary>
    ''' Builds a new record from the arguments and saves it. Every nullable integer and date arrives
    ''' as a plain value, so this method cannot insert nulls: for example, varFK_Escola = 0 stores
    ''' 0, not NULL, and FK_EscolaHasValue reads True afterwards. The key is left unset for the
    ''' auto-increment column.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varTipoRegisto As String, ByVal varFK_OrigemRegisto As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New D_ProcessamentoIncompleto()
        
        item.FK_Escola = varFK_Escola
        
        item.AnoEconomico = varAnoEconomico
        
        item.TipoRegisto = varTipoRegisto
        
        item.FK_OrigemRegisto = varFK_OrigemRegisto
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' Save receives a user name. It is the web request's user when an HttpContext exists,
        ' otherwise the current thread principal's identity name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Writes a whole row by key without loading it first. The instance starts as new from New(),
    ''' receives the key and every column from the arguments, and is then switched out of the new
    ''' state. All columns are overwritten, including CreatedOn and CreatedBy, and nullable ones
    ''' receive values rather than null.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ProcessamentoIncompleto As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varTipoRegisto As String, ByVal varFK_OrigemRegisto As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New D_ProcessamentoIncompleto()
        
        item.PK_ProcessamentoIncompleto = varPK_ProcessamentoIncompleto
        
        item.FK_Escola = varFK_Escola
        
        item.AnoEconomico = varAnoEconomico
        
        item.TipoRegisto = varTipoRegisto
        
        item.FK_OrigemRegisto = varFK_OrigemRegisto
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' Clears the new flag set by the constructor, so Save treats the object as the existing
        ' row identified by PK_ProcessamentoIncompleto rather than a new one.
        item.IsNew = False
        
        ' Same user-name choice as in Insert: the HttpContext user when present, otherwise the
        ' thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region

#Region "Typed Columns"
    
    ''' <summary>
    ''' Each typed column property reads Schema.Columns by position, matching the order in which
    ''' GetTableSchema adds columns. Index 0 is this key column.
    ''' </summary>
    Public Shared ReadOnly Property PK_ProcessamentoIncompletoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property TipoRegistoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 4 is FK_OrigemRegisto because TipoRegisto was added before it at index 3.
    ''' </summary>
    Public Shared ReadOnly Property FK_OrigemRegistoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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
            ' Index 11 is the last of the twelve columns GetTableSchema adds.
            Return Schema.Columns(11)
        End Get
    End Property
    
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the shared column-name strings used by every property accessor. Each equals the
    ''' ColumnName declared in GetTableSchema, so a rename has to be made in both places.
    ''' </summary>
    Public Structure Columns
        
        Public x As Integer
        Public Shared PK_ProcessamentoIncompleto As String = "PK_ProcessamentoIncompleto"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared TipoRegisto As String = "TipoRegisto"
        Public Shared FK_OrigemRegisto As String = "FK_OrigemRegisto"
        Public Shared Descricao As String = "Descricao"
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
