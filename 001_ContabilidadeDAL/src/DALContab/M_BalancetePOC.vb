' Maps the dbo table M_BalancetePOC onto SubSonic: M_BalancetePOC is an ActiveRecord whose typed
' properties read and write ten columns through GetColumnValue and SetColumnValue, and
' M_BalancetePOCCollection is its ActiveList with an in-memory Filter. Every constructor first
' calls SetSQLProps, which builds the table schema once and registers it with the
' SubSonicProviderContabilidade provider, so the schema exists before defaults are set or rows are
' loaded. The Columns structure supplies the name strings the properties pass to the base class,
' and the typed column accessors fetch columns by the position GetTableSchema adds them in.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab


#Region " M_BalancetePOCCollection "
<Serializable()> Public Class M_BalancetePOCCollection
    Inherits ActiveList(Of M_BalancetePOC, M_BalancetePOCCollection)
    ''' <summary>
    ''' Filters the list in place and returns the same instance. An item survives only if, for each
    ''' where clause with an Equals comparison, the property named by the clause's ColumnName equals
    ''' its ParameterValue under Object.Equals. Clauses with any other comparison never remove an
    ''' item. For example, with the single clause FK_Escola = 3, items holding 3 stay and an item
    ''' holding 4 is removed. Each clause's ColumnName must name a public property of
    ''' M_BalancetePOC, because the reflected PropertyInfo is used without a Nothing check.
    ''' </summary>
    Public Function Filter() As M_BalancetePOCCollection
        ' Walks from the last index down, so removing the current item never shifts the items
        ' still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_BalancetePOC = Me(i)
            For Each w As SubSonic.Where In Me.wheres
                Dim bMatch As Boolean = False
                Dim pInfo As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pInfo.CanRead Then
                    Dim colValue As Object = pInfo.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values, so the types must agree as well
                            ' as the numbers: an Integer property is not equal to a Long parameter
                            ' of the same value. A null column reads through its property as 0 or
                            ' the fallback date, so it matches a parameter of that value.
                            If Not Object.Equals(colValue, w.ParameterValue) Then
                                bMatch = True
                            End If
                    End Select
                End If
                If bMatch Then
                    ' Once one clause rejects the item, it is removed and the remaining clauses
                    ' are skipped, since the item is no longer in the list.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
#End Region

#Region " M_BalancetePOC "
<Serializable()> Partial Public Class M_BalancetePOC
    Inherits ActiveRecord(Of M_BalancetePOC)
#Region " Default Settings "
#Region " Constructors "
    ''' <summary>
    ''' Creates an unsaved record: the schema is built first, then SetDefaults applies defaults, and
    ''' MarkNew flags the record so that a later Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' When useDatabaseDefaults is True, defaults come from ForceDefaults instead of SetDefaults;
    ''' when it is False, no defaults are applied at all before MarkNew.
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
    ''' Builds the schema and applies defaults, then loads the row whose primary key is keyID, so
    ''' any column values the load supplies replace the defaults.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' Same sequence as the key constructor, but the row is chosen through LoadByParam by a column
    ''' name, for which the Columns strings can be passed.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
#End Region
    ''' <summary>
    ''' Runs on every construction, but the schema is built only once, because GetTableSchema does
    ''' nothing once IsSchemaInitialized is set.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
    ''' typed column accessors work even before any record has been constructed.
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
    ''' Defines ten columns on the dbo schema in a fixed order, and that order fixes the indexes the
    ''' typed column accessors rely on.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_BalancetePOC", TableType.Table, DataService.[GetInstance]("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPK_BalancetePOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPK_BalancetePOC.ColumnName = "PK_BalancetePOC"
            colvarPK_BalancetePOC.DataType = DbType.Int32
            colvarPK_BalancetePOC.MaxLength = 0
            ' The key is an identity column, which is why Insert never sets it while Update must.
            colvarPK_BalancetePOC.AutoIncrement = True
            colvarPK_BalancetePOC.IsNullable = False
            colvarPK_BalancetePOC.IsPrimaryKey = True
            ' No column is flagged as a foreign key, the FK_ columns included.
            colvarPK_BalancetePOC.IsForeignKey = False
            colvarPK_BalancetePOC.IsReadOnly = False
            schema.Columns.Add(colvarPK_BalancetePOC)

            Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            ' Every column after the key is nullable; the integer and date ones are paired with a
            ' HasValue property that exposes the null state.
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schema.Columns.Add(colvarFK_Escola)

            Dim colvarFK_AnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_AnoEconomico.ColumnName = "FK_AnoEconomico"
            colvarFK_AnoEconomico.DataType = DbType.Int32
            colvarFK_AnoEconomico.MaxLength = 0
            colvarFK_AnoEconomico.AutoIncrement = False
            colvarFK_AnoEconomico.IsNullable = True
            colvarFK_AnoEconomico.IsPrimaryKey = False
            colvarFK_AnoEconomico.IsForeignKey = False
            colvarFK_AnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarFK_AnoEconomico)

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
            ' CreatedBy and ModifiedBy are non-Unicode strings capped at 100 characters.
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDataInicio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDataInicio.ColumnName = "DataInicio"
            colvarDataInicio.DataType = DbType.DateTime
            colvarDataInicio.MaxLength = 0
            colvarDataInicio.AutoIncrement = False
            colvarDataInicio.IsNullable = True
            colvarDataInicio.IsPrimaryKey = False
            colvarDataInicio.IsForeignKey = False
            colvarDataInicio.IsReadOnly = False
            schema.Columns.Add(colvarDataInicio)

            Dim colvarDataFim As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDataFim.ColumnName = "DataFim"
            colvarDataFim.DataType = DbType.DateTime
            colvarDataFim.MaxLength = 0
            colvarDataFim.AutoIncrement = False
            colvarDataFim.IsNullable = True
            colvarDataFim.IsPrimaryKey = False
            colvarDataFim.IsForeignKey = False
            colvarDataFim.IsReadOnly = False
            schema.Columns.Add(colvarDataFim)

            ' BaseSchema is set before registration, and AddSchema makes the table known to the
            ' provider by name so queries built on it can resolve it later.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_BalancetePOC", schema)
        End If
    End Sub
#End Region
#Region " Query Accessor "
    ''' <summary>
    ''' Returns a query over this table; reading Schema guarantees the schema is built first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
#Region " Props "
    <XmlAttribute("PK_BalancetePOC")> Public Property PK_BalancetePOC() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_BalancetePOC)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_BalancetePOC, value)
        End Set
    End Property
    ''' <summary>
    ''' A null column reads as 0, so this getter cannot tell null from a stored 0; FK_EscolaHasValue
    ''' makes that distinction.
    ''' </summary>
    <XmlAttribute("FK_Escola")> Public Property FK_Escola() As Integer
        Get
            Dim oResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            Return If(oResult Is Nothing, 0, oResult.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    <XmlIgnore()> Public Property FK_EscolaHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property
    <XmlAttribute("FK_AnoEconomico")> Public Property FK_AnoEconomico() As Integer
        Get
            Dim oResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
            Return If(oResult Is Nothing, 0, oResult.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_AnoEconomico, value)
        End Set
    End Property
    <XmlIgnore()> Public Property FK_AnoEconomicoHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.FK_AnoEconomico, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.FK_AnoEconomico, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Mes follows the same pattern: a null reads as 0, and MesHasValue reports the null state.
    ''' </summary>
    <XmlAttribute("Mes")> Public Property Mes() As Integer
        Get
            Dim oResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            Return If(oResult Is Nothing, 0, oResult.Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property
    <XmlIgnore()> Public Property MesHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.Mes) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not value Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A null date reads as the fixed fallback date built here, and CreatedOnHasValue tells that
    ''' apart from a stored date.
    ''' </summary>
    <XmlAttribute("CreatedOn")> Public Property CreatedOn() As DateTime
        Get
            Dim oResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            Return If(oResult Is Nothing, New DateTime(1900, 1, 1), oResult.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> Public Property CreatedOnHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    ''' <summary>
    ''' String columns have no HasValue pair; the getter passes through whatever the base class
    ''' holds, which may be Nothing.
    ''' </summary>
    <XmlAttribute("CreatedBy")> Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    ''' <summary>
    ''' ModifiedOn, DataInicio and DataFim repeat the CreatedOn pattern with the same fallback date
    ''' for null.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> Public Property ModifiedOn() As DateTime
        Get
            Dim oResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            Return If(oResult Is Nothing, New DateTime(1900, 1, 1), oResult.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> Public Property ModifiedOnHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedBy")> Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    <XmlAttribute("DataInicio")> Public Property DataInicio() As DateTime
        Get
            Dim oResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
            Return If(oResult Is Nothing, New DateTime(1900, 1, 1), oResult.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataInicio, value)
        End Set
    End Property
    <XmlIgnore()> Public Property DataInicioHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
            If Not value Then
                SetColumnValue(Columns.DataInicio, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.DataInicio, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("DataFim")> Public Property DataFim() As DateTime
        Get
            Dim oResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataFim)
            Return If(oResult Is Nothing, New DateTime(1900, 1, 1), oResult.Value)
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataFim, value)
        End Set
    End Property
    <XmlIgnore()> Public Property DataFimHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of DateTime))(Columns.DataFim) Is Nothing) Then Return False Else Return True
        End Get
        Set(ByVal value As Boolean)
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataFim)
            If Not value Then
                SetColumnValue(Columns.DataFim, Nothing)
            ElseIf value And colValue Is Nothing Then
                SetColumnValue(Columns.DataFim, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
#End Region
#Region " ForeignKey Properties "
#End Region
#Region " ObjectDataSource support "
    ''' <summary>
    ''' Inserts a new row from plain arguments and leaves the key for the identity column to assign.
    ''' Every nullable column receives the given value, so this path cannot store null; a 0 or the
    ''' fallback date is written as is.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varFK_AnoEconomico As Integer, ByVal varMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDataInicio As DateTime, ByVal varDataFim As DateTime)
        Dim item As New M_BalancetePOC()
        item.FK_Escola = varFK_Escola
        item.FK_AnoEconomico = varFK_AnoEconomico
        item.Mes = varMes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DataInicio = varDataInicio
        item.DataFim = varDataFim
        ' Save receives the web user's name when an HTTP context exists, otherwise the name of the
        ' thread's current principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    ''' <summary>
    ''' Updates without loading: a fresh record is filled from the arguments, so every column of the
    ''' row with key varPK_BalancetePOC is overwritten, and a column cannot be set back to null this
    ''' way.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_BalancetePOC As Integer, ByVal varFK_Escola As Integer, ByVal varFK_AnoEconomico As Integer, ByVal varMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDataInicio As DateTime, ByVal varDataFim As DateTime)
        Dim item As New M_BalancetePOC()
        item.PK_BalancetePOC = varPK_BalancetePOC
        item.FK_Escola = varFK_Escola
        item.FK_AnoEconomico = varFK_AnoEconomico
        item.Mes = varMes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DataInicio = varDataInicio
        item.DataFim = varDataFim
        ' The constructor marked the record as new, so without this line Save would insert a row
        ' instead of updating the existing one.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region " Typed Columns "
    ''' <summary>
    ''' Each typed column indexes the schema's column list, so these accessors stay correct only
    ''' while GetTableSchema adds columns in this order, from 0 for the key to 9 for DataFim.
    ''' </summary>
    Public Shared ReadOnly Property PK_BalancetePOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property FK_AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    Public Shared ReadOnly Property DataFimColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
#End Region
#Region " Columns Struct "
    ''' <summary>
    ''' Column-name strings passed to GetColumnValue and SetColumnValue; each must equal the
    ''' ColumnName set for that column in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure needs at least one instance member, and this field provides it;
        ''' it carries no data.
        ''' </summary>
        Dim x As Integer
        Public Shared [PK_BalancetePOC] As String = "PK_BalancetePOC"
        Public Shared [FK_Escola] As String = "FK_Escola"
        Public Shared [FK_AnoEconomico] As String = "FK_AnoEconomico"
        Public Shared [Mes] As String = "Mes"
        Public Shared [CreatedOn] As String = "CreatedOn"
        Public Shared [CreatedBy] As String = "CreatedBy"
        Public Shared [ModifiedOn] As String = "ModifiedOn"
        Public Shared [ModifiedBy] As String = "ModifiedBy"
        Public Shared [DataInicio] As String = "DataInicio"
        Public Shared [DataFim] As String = "DataFim"
    End Structure
#End Region
End Class
#End Region

End Namespace
