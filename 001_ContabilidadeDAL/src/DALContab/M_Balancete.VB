Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_Balancete table.
''' </summary>
<Serializable()> _
Public Class M_Balancete
    Inherits ActiveRecord(Of M_Balancete)
#Region ".ctors and Default Settings"

    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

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

    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
			'Schema declaration
			Dim schema As TableSchema.Table = New TableSchema.Table("M_Balancete", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
        schema.Columns = New TableSchema.TableColumnCollection()
        schema.SchemaName = "dbo"
        '	columns
				
        Dim colvarPK_Balancete As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarPK_Balancete.ColumnName = "PK_Balancete"
        colvarPK_Balancete.DataType = DbType.Int32
        colvarPK_Balancete.MaxLength = 0
        colvarPK_Balancete.AutoIncrement = True
        colvarPK_Balancete.IsNullable = False
        colvarPK_Balancete.IsPrimaryKey = True
        colvarPK_Balancete.IsForeignKey = False
        colvarPK_Balancete.IsReadOnly = False
		
			
        schema.Columns.Add(colvarPK_Balancete)
			
        Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarFK_Escola.ColumnName = "FK_Escola"
        colvarFK_Escola.DataType = DbType.Int32
        colvarFK_Escola.MaxLength = 0
        colvarFK_Escola.AutoIncrement = False
        colvarFK_Escola.IsNullable = True
        colvarFK_Escola.IsPrimaryKey = False
        colvarFK_Escola.IsForeignKey = False
        colvarFK_Escola.IsReadOnly = False
		
			
        schema.Columns.Add(colvarFK_Escola)
			
        Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarAnoEconomico.ColumnName = "AnoEconomico"
        colvarAnoEconomico.DataType = DbType.Int32
        colvarAnoEconomico.MaxLength = 0
        colvarAnoEconomico.AutoIncrement = False
        colvarAnoEconomico.IsNullable = True
        colvarAnoEconomico.IsPrimaryKey = False
        colvarAnoEconomico.IsForeignKey = False
        colvarAnoEconomico.IsReadOnly = False
		
			
        schema.Columns.Add(colvarAnoEconomico)
			
        Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarMes.ColumnName = "Mes"
        colvarMes.DataType = DbType.Int32
        colvarMes.MaxLength = 0
        colvarMes.AutoIncrement = False
        colvarMes.IsNullable = True
        colvarMes.IsPrimaryKey = False
        colvarMes.IsForeignKey = False
        colvarMes.IsReadOnly = False
		
			
        schema.Columns.Add(colvarMes)
			
        Dim colvarDataReuniao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
        colvarDataReuniao.ColumnName = "DataReuniao"
        colvarDataReuniao.DataType = DbType.DateTime
        colvarDataReuniao.MaxLength = 0
        colvarDataReuniao.AutoIncrement = False
        colvarDataReuniao.IsNullable = True
        colvarDataReuniao.IsPrimaryKey = False
        colvarDataReuniao.IsForeignKey = False
        colvarDataReuniao.IsReadOnly = False
		
			
        schema.Columns.Add(colvarDataReuniao)
			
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
			
            BaseSchema = schema
			'add this schema to the provider
			'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Balancete", schema)
        End If
    End Sub

    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"
		
    <XmlAttribute("PK_Balancete")> _
    Public Property PK_Balancete() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Balancete)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Balancete, value)
        End Set
    End Property
		
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim stored As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If Not stored.HasValue Then
                Return 0
            Else
                Return stored.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim stored As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And stored Is Nothing Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim stored As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            If Not stored.HasValue Then
                Return 0
            Else
                Return stored.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim stored As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And stored Is Nothing Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            Dim stored As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
            If Not stored.HasValue Then
                Return 0
            Else
                Return stored.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes) Is Nothing Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim stored As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
            If Not value Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf value And stored Is Nothing Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataReuniao")> _
    Public Property DataReuniao() As Date
        Get
            Dim result As Date
            Dim stored As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DataReuniao)
            If Not stored.HasValue Then
                result = New Date(1900, 1, 1)
            Else
                result = stored.Value
            End If
            Return result
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DataReuniao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataReuniaoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Date))(Columns.DataReuniao) Is Nothing Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim stored As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DataReuniao)
            If Not value Then
                SetColumnValue(Columns.DataReuniao, Nothing)
            ElseIf value And stored Is Nothing Then
                SetColumnValue(Columns.DataReuniao, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim result As Date
            Dim stored As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If Not stored.HasValue Then
                result = New Date(1900, 1, 1)
            Else
                result = stored.Value
            End If
            Return result
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim stored As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And stored Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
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
    Public Property ModifiedOn() As Date
        Get
            Dim result As Date
            Dim stored As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If Not stored.HasValue Then
                result = New Date(1900, 1, 1)
            Else
                result = stored.Value
            End If
            Return result
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing Then
                Return False
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Dim stored As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And stored Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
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
		
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varMes As Integer, ByVal varDataReuniao As Date, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)

        Dim item As M_Balancete = New M_Balancete()
			
        item.FK_Escola = varFK_Escola
			
        item.AnoEconomico = varAnoEconomico
			
        item.Mes = varMes
			
        item.DataReuniao = varDataReuniao
			
        item.CreatedOn = varCreatedOn
			
        item.CreatedBy = varCreatedBy
			
        item.ModifiedOn = varModifiedOn
			
        item.ModifiedBy = varModifiedBy


        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub
	
	
    Public Shared Sub Update(ByVal varPK_Balancete As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varMes As Integer, ByVal varDataReuniao As Date, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)

        Dim item As M_Balancete = New M_Balancete()
			
        item.PK_Balancete = varPK_Balancete
			
        item.FK_Escola = varFK_Escola
			
        item.AnoEconomico = varAnoEconomico
			
        item.Mes = varMes
			
        item.DataReuniao = varDataReuniao
			
        item.CreatedOn = varCreatedOn
			
        item.CreatedBy = varCreatedBy
			
        item.ModifiedOn = varModifiedOn
			
        item.ModifiedBy = varModifiedBy
			
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_BalanceteColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property DataReuniaoColumn() As TableSchema.TableColumn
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

#End Region

#Region "Columns Struct"
    Public Structure Columns
	
        Dim x As Integer
			
        Public Shared PK_Balancete As String = "PK_Balancete"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared Mes As String = "Mes"
        Public Shared DataReuniao As String = "DataReuniao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure
#End Region
End Class
End Namespace
