' Maps the D_ReceitasEstado table of the accounting database to an active-record object whose
' properties read and write column values held by the SubSonic base class. Every constructor first
' calls SetSQLProps, which builds the table schema once and registers it with the
' SubSonicProviderContabilidade provider. The Schema property, CreateQuery and the typed column
' accessors all read that shared schema. Nullable integer and date columns are exposed as
' non-nullable values, each paired with a HasValue flag that records whether the column is null.
' The shared Insert and Update methods build a record from plain arguments and save it under the
' current web or thread user's name.
Imports System
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

''' <summary>
''' This is an ActiveRecord class which wraps the D_ReceitasEstado table.
''' </summary>
<Serializable> _
Public Class D_ReceitasEstado
    Inherits ActiveRecord(Of D_ReceitasEstado)
    ''' <summary>
    ''' Creates an unsaved record. The schema must exist before SetDefaults fills column values, and
    ''' MarkNew flags the record as new; Update clears that same flag through IsNew before saving.
    ''' </summary>
    Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Variant for new records that skips SetDefaults. When useDatabaseDefaults is True it calls
    ''' ForceDefaults instead; when it is False, neither default step runs.
    ''' </summary>
    Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Thin wrapper over the base SetDefaults, called by three of the four constructors; the
    ''' Boolean constructor is the only one that bypasses it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads an existing record by its primary key value. Defaults are applied before LoadByKey
    ''' runs, in the same order as the parameterless constructor.
    ''' </summary>
    Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads the record that matches one column value. columnName should be one of the names in the
    ''' Columns structure, because those names match the schema built in GetTableSchema.
    ''' </summary>
    Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
    
    ''' <summary>
    ''' Shared entry point that every constructor and the Schema property call. It only delegates to
    ''' GetTableSchema, whose guard makes repeated calls do no work.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
    ''' typed column properties work before any instance exists.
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
        ' IsSchemaInitialized guards the whole build, so the column list and the provider
        ' registration run once per type rather than once per constructor call.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_ReceitasEstado", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            
            Dim colvarPKReceitaEstado As New TableSchema.TableColumn(schemaTable)
            colvarPKReceitaEstado.ColumnName = "PK_ReceitaEstado"
            colvarPKReceitaEstado.DataType = DbType.Int32
            colvarPKReceitaEstado.MaxLength = 0
            ' The key is identity-generated and not nullable. That is why Insert never sets
            ' PK_ReceitaEstado and only Update passes it in.
            colvarPKReceitaEstado.AutoIncrement = True
            colvarPKReceitaEstado.IsNullable = False
            colvarPKReceitaEstado.IsPrimaryKey = True
            colvarPKReceitaEstado.IsForeignKey = False
            colvarPKReceitaEstado.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKReceitaEstado)
            
            Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEscola)
            
            Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schemaTable.Columns.Add(colvarAnoEconomico)
            
            Dim colvarFKFonteFinanciamento As New TableSchema.TableColumn(schemaTable)
            colvarFKFonteFinanciamento.ColumnName = "FK_FonteFinanciamento"
            colvarFKFonteFinanciamento.DataType = DbType.Int32
            colvarFKFonteFinanciamento.MaxLength = 0
            colvarFKFonteFinanciamento.AutoIncrement = False
            colvarFKFonteFinanciamento.IsNullable = True
            colvarFKFonteFinanciamento.IsPrimaryKey = False
            colvarFKFonteFinanciamento.IsForeignKey = False
            colvarFKFonteFinanciamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKFonteFinanciamento)
            
            Dim colvarRubrica As New TableSchema.TableColumn(schemaTable)
            colvarRubrica.ColumnName = "Rubrica"
            ' AnsiString with MaxLength 50 describes a non-Unicode text column of at most 50
            ' characters; Designacao below allows 255.
            colvarRubrica.DataType = DbType.AnsiString
            colvarRubrica.MaxLength = 50
            colvarRubrica.AutoIncrement = False
            colvarRubrica.IsNullable = True
            colvarRubrica.IsPrimaryKey = False
            colvarRubrica.IsForeignKey = False
            colvarRubrica.IsReadOnly = False
            schemaTable.Columns.Add(colvarRubrica)
            
            Dim colvarDesignacao As New TableSchema.TableColumn(schemaTable)
            colvarDesignacao.ColumnName = "Designacao"
            colvarDesignacao.DataType = DbType.AnsiString
            colvarDesignacao.MaxLength = 255
            colvarDesignacao.AutoIncrement = False
            colvarDesignacao.IsNullable = True
            colvarDesignacao.IsPrimaryKey = False
            colvarDesignacao.IsForeignKey = False
            colvarDesignacao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDesignacao)
            
            Dim colvarAbreviatura As New TableSchema.TableColumn(schemaTable)
            colvarAbreviatura.ColumnName = "Abreviatura"
            colvarAbreviatura.DataType = DbType.AnsiString
            colvarAbreviatura.MaxLength = 50
            colvarAbreviatura.AutoIncrement = False
            colvarAbreviatura.IsNullable = True
            colvarAbreviatura.IsPrimaryKey = False
            colvarAbreviatura.IsForeignKey = False
            colvarAbreviatura.IsReadOnly = False
            schemaTable.Columns.Add(colvarAbreviatura)
            
            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn and ModifiedOn are nullable DateTime columns; their property getters
            ' substitute 1 January 1900 for null.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)
            
            ' Assigned first so the Schema property can return it. Registering it under the table
            ' name lets queries made through this provider find the table later.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ReceitasEstado", schemaTable)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a query bound to this table's schema. It goes through Schema, so the schema is built
    ''' even if no instance has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Props"
    ''' <summary>
    ''' XmlAttribute names match the column names, so serialized records carry the database column
    ''' names as attributes.
    ''' </summary>
    <XmlAttribute("PK_ReceitaEstado")> _
    Public Property PK_ReceitaEstado() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ReceitaEstado)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ReceitaEstado, value)
        End Set
    End Property
    
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' Reads the column as Integer? and maps null to 0. FK_Escola = 0 therefore cannot tell
            ' a stored zero from a missing value; FK_EscolaHasValue makes that distinction.
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If temp Is Nothing Then Return 0
            Return CType(temp, Integer)
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores a non-null value. The column can be cleared to null only
            ' through FK_EscolaHasValue = False.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this derived flag out of serialization, since it only mirrors whether
    ''' FK_Escola is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return (Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing)
            
        End Get
        Set(ByVal value As Boolean)
            ' Worked case: if FK_Escola is null, setting True stores 0, after which FK_Escola
            ' reads 0 and the flag reads True. If the column already holds 7, True leaves 7 in
            ' place. False always writes null, whatever the current value.
            Dim currentVal As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
                Return
            End If
            If value AndAlso (currentVal Is Nothing) Then
                SetColumnValue(Columns.FK_Escola, CInt(0))
                
            End If
        End Set
    End Property
    
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            ' Same null-to-0 mapping as FK_Escola, so a missing year reads as year 0; check
            ' AnoEconomicoHasValue before relying on it.
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If temp Is Nothing Then Return 0
            Return CType(temp, Integer)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return (Not GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing)
            
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as FK_EscolaHasValue: False nulls the column, and True writes 0 only into
            ' a column that is null.
            Dim currentVal As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
                Return
            End If
            If value AndAlso (currentVal Is Nothing) Then
                SetColumnValue(Columns.AnoEconomico, CInt(0))
                
            End If
        End Set
    End Property
    
    <XmlAttribute("FK_FonteFinanciamento")> _
    Public Property FK_FonteFinanciamento() As Integer
        Get
            ' Null reads as 0, so a 0 here may mean either no financing source or a stored zero.
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
            If temp Is Nothing Then Return 0
            Return CType(temp, Integer)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FonteFinanciamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_FonteFinanciamentoHasValue() As Boolean
        Get
            Return (Not GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento) Is Nothing)
            
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as the other HasValue setters: False nulls the column, and True fills a
            ' null column with 0.
            Dim currentVal As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
            If Not value Then
                SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
                Return
            End If
            If value AndAlso (currentVal Is Nothing) Then
                SetColumnValue(Columns.FK_FonteFinanciamento, CInt(0))
                
            End If
        End Set
    End Property
    
    <XmlAttribute("Rubrica")> _
    Public Property Rubrica() As String
        Get
            ' String columns pass straight through. A null column reads as Nothing, and no length
            ' check against the schema's MaxLength happens here.
            Return GetColumnValue(Of String)(Columns.Rubrica)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Rubrica, value)
        End Set
    End Property
    
    <XmlAttribute("Designacao")> _
    Public Property Designacao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Designacao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Designacao, value)
        End Set
    End Property
    
    <XmlAttribute("Abreviatura")> _
    Public Property Abreviatura() As String
        Get
            Return GetColumnValue(Of String)(Columns.Abreviatura)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Abreviatura, value)
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads back as 1 January 1900, so a caller comparing against that date
            ' cannot tell it from a stored 1900-01-01; CreatedOnHasValue makes the distinction.
            Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If temp Is Nothing Then Return New DateTime(1900, 1, 1)
            Return CType(temp, DateTime)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return (Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing)
            
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column stores 1 January 1900, the same value the getter
            ' substitutes. The visible CreatedOn does not change, but the column stops being null.
            Dim currentVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
                Return
            End If
            If value AndAlso (currentVal Is Nothing) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                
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
            ' Same 1900-01-01 substitution for null as CreatedOn.
            Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If temp Is Nothing Then Return New DateTime(1900, 1, 1)
            Return CType(temp, DateTime)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return (Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing)
            
        End Get
        Set(ByVal value As Boolean)
            ' False nulls ModifiedOn. True writes 1 January 1900 only when the column is null and
            ' leaves an existing date untouched.
            Dim currentVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
                Return
            End If
            If value AndAlso (currentVal Is Nothing) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                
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
    
#End Region
    
#Region "ObjectDataSource support"
    
    ''' <summary>
    ''' Creates and saves a new row from plain arguments; the key is left out because the column is
    ''' auto-increment. Nullable columns cannot be saved as null this way, because 0 or the given
    ''' DateTime is written as passed.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_FonteFinanciamento As Integer, ByVal varRubrica As String, ByVal varDesignacao As String, ByVal varAbreviatura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As D_ReceitasEstado = New D_ReceitasEstado()
        item.FK_Escola = varFK_Escola
        item.AnoEconomico = varAnoEconomico
        item.FK_FonteFinanciamento = varFK_FonteFinanciamento
        item.Rubrica = varRubrica
        item.Designacao = varDesignacao
        item.Abreviatura = varAbreviatura
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Save receives the acting user's name: the web request's user when an HttpContext exists,
        ' otherwise the current thread principal.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Overwrites every column of the row identified by varPK_ReceitaEstado with the given values.
    ''' No row is read first, so every column must be supplied, including CreatedOn and CreatedBy.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ReceitaEstado As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_FonteFinanciamento As Integer, ByVal varRubrica As String, ByVal varDesignacao As String, ByVal varAbreviatura As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As D_ReceitasEstado = New D_ReceitasEstado()
        item.PK_ReceitaEstado = varPK_ReceitaEstado
        item.FK_Escola = varFK_Escola
        item.AnoEconomico = varAnoEconomico
        item.FK_FonteFinanciamento = varFK_FonteFinanciamento
        item.Rubrica = varRubrica
        item.Designacao = varDesignacao
        item.Abreviatura = varAbreviatura
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' A newly constructed record is marked new. Clearing IsNew makes Save treat it as an
        ' existing row rather than a new one to insert.
        item.IsNew = False
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
#Region "Typed Columns"
    
    ''' <summary>
    ''' Index 0 matches the first column added in GetTableSchema. Each accessor below relies on the
    ''' same order, up to ModifiedBy at index 10.
    ''' </summary>
    Public Shared ReadOnly Property PK_ReceitaEstadoColumn() As TableSchema.TableColumn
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
    
    Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property RubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property AbreviaturaColumn() As TableSchema.TableColumn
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
    ''' Column names as strings, used by the properties above with GetColumnValue and
    ''' SetColumnValue. Each value must equal the ColumnName given in GetTableSchema, or the lookup
    ''' targets the wrong column.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_ReceitaEstado As String = "PK_ReceitaEstado"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
        Public Shared Rubrica As String = "Rubrica"
        Public Shared Designacao As String = "Designacao"
        Public Shared Abreviatura As String = "Abreviatura"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
#End Region


End Class
End Namespace
