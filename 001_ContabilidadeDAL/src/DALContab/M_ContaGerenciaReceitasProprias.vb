' Maps one table of the accounting provider to an active-record object whose properties read and
' write column values through the names in the Columns structure. The table schema is built once,
' on first demand, and registered with the provider. Nullable numeric and date columns appear as a
' plain value that falls back to a default, plus a HasValue flag that tells a stored null apart
' from that default. The shared Insert and Update methods fill a fresh instance through those
' properties. They then save it under the current identity name, taken from the web request when
' there is one.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Serializable, together with the XmlAttribute and XmlIgnore markers, lets instances be
''' serialized. The HasValue flags are XML-ignored, so a null amount and a stored zero serialize the
''' same way.
''' </summary>
<System.Serializable()> _
Public Class M_ContaGerenciaReceitasProprias
    Inherits ActiveRecord(Of M_ContaGerenciaReceitasProprias)
#Region "Default Settings"
    ''' <summary>
    ''' Every constructor calls this first so the shared schema exists before any column value is
    ''' read or set. It only delegates to GetTableSchema, whose guard makes repeat calls do nothing.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Lazy initialisation: the first access, from any caller, builds the schema, and later
            ' accesses return the cached BaseSchema.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' The guard limits the schema build and its provider registration to one time. Without it,
        ' each new instance would rebuild every column and register the schema again.
        If Not IsSchemaInitialized Then

            'Schema declaration
            Dim schema As New TableSchema.Table("M_ContaGerenciaReceitasProprias", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The table is bound to the provider named SubSonicProviderContabilidade. The
            ' registration at the end of this method uses the same name, and the two must stay
            ' equal.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPK_ContaGerenciaReceitasProprias As New TableSchema.TableColumn(schema)
            ' Columns are added in a fixed order that the Columns Struct accessors rely on by
            ' index. This one is index 0 and the last one added, SaldoAnoAnterior, is 11, so
            ' inserting or reordering a column here shifts every accessor after it.
            colvarPK_ContaGerenciaReceitasProprias.ColumnName = "PK_ContaGerenciaReceitasProprias"
            colvarPK_ContaGerenciaReceitasProprias.DataType = DbType.Int32
            colvarPK_ContaGerenciaReceitasProprias.MaxLength = 0
            ' Identity key: the database supplies the value on insert, so Insert never sets it,
            ' while Update must pass the key of an existing row.
            colvarPK_ContaGerenciaReceitasProprias.AutoIncrement = True
            ' The key is the only column declared not nullable; every other column below accepts
            ' null.
            colvarPK_ContaGerenciaReceitasProprias.IsNullable = False
            colvarPK_ContaGerenciaReceitasProprias.IsPrimaryKey = True
            colvarPK_ContaGerenciaReceitasProprias.IsForeignKey = False
            colvarPK_ContaGerenciaReceitasProprias.IsReadOnly = False
            schema.Columns.Add(colvarPK_ContaGerenciaReceitasProprias)

            Dim colvarFK_ContaGerencia As New TableSchema.TableColumn(schema)
            ' Declared as a plain nullable integer rather than a foreign key, so this class offers
            ' no navigation to a related record. The property exposes it as an Integer with a
            ' HasValue companion.
            colvarFK_ContaGerencia.ColumnName = "FK_ContaGerencia"
            colvarFK_ContaGerencia.DataType = DbType.Int32
            colvarFK_ContaGerencia.MaxLength = 0
            colvarFK_ContaGerencia.AutoIncrement = False
            colvarFK_ContaGerencia.IsNullable = True
            colvarFK_ContaGerencia.IsPrimaryKey = False
            colvarFK_ContaGerencia.IsForeignKey = False
            colvarFK_ContaGerencia.IsReadOnly = False
            schema.Columns.Add(colvarFK_ContaGerencia)

            Dim colvarTipoRegisto As New TableSchema.TableColumn(schema)
            colvarTipoRegisto.ColumnName = "TipoRegisto"
            ' Non-Unicode text limited to 15 characters; the description column below allows 255
            ' and the two user-name columns allow 50.
            colvarTipoRegisto.DataType = DbType.AnsiString
            colvarTipoRegisto.MaxLength = 15
            colvarTipoRegisto.AutoIncrement = False
            colvarTipoRegisto.IsNullable = True
            colvarTipoRegisto.IsPrimaryKey = False
            colvarTipoRegisto.IsForeignKey = False
            colvarTipoRegisto.IsReadOnly = False
            schema.Columns.Add(colvarTipoRegisto)

            Dim colvarDescricaoRegisto As New TableSchema.TableColumn(schema)
            colvarDescricaoRegisto.ColumnName = "DescricaoRegisto"
            colvarDescricaoRegisto.DataType = DbType.AnsiString
            colvarDescricaoRegisto.MaxLength = 255
            colvarDescricaoRegisto.AutoIncrement = False
            colvarDescricaoRegisto.IsNullable = True
            colvarDescricaoRegisto.IsPrimaryKey = False
            colvarDescricaoRegisto.IsForeignKey = False
            colvarDescricaoRegisto.IsReadOnly = False
            schema.Columns.Add(colvarDescricaoRegisto)

            Dim colvarValorDebito As New TableSchema.TableColumn(schema)
            colvarValorDebito.ColumnName = "ValorDebito"
            ' Amounts are Double, so arithmetic on them is binary floating point: for example 0.1
            ' + 0.2 gives 0.30000000000000004 rather than exactly 0.3.
            colvarValorDebito.DataType = DbType.Double
            colvarValorDebito.MaxLength = 0
            colvarValorDebito.AutoIncrement = False
            colvarValorDebito.IsNullable = True
            colvarValorDebito.IsPrimaryKey = False
            colvarValorDebito.IsForeignKey = False
            colvarValorDebito.IsReadOnly = False
            schema.Columns.Add(colvarValorDebito)

            Dim colvarValorCredito As New TableSchema.TableColumn(schema)
            colvarValorCredito.ColumnName = "ValorCredito"
            colvarValorCredito.DataType = DbType.Double
            colvarValorCredito.MaxLength = 0
            colvarValorCredito.AutoIncrement = False
            colvarValorCredito.IsNullable = True
            colvarValorCredito.IsPrimaryKey = False
            colvarValorCredito.IsForeignKey = False
            colvarValorCredito.IsReadOnly = False
            schema.Columns.Add(colvarValorCredito)

            Dim colvarValorSaldo As New TableSchema.TableColumn(schema)
            colvarValorSaldo.ColumnName = "ValorSaldo"
            colvarValorSaldo.DataType = DbType.Double
            colvarValorSaldo.MaxLength = 0
            colvarValorSaldo.AutoIncrement = False
            colvarValorSaldo.IsNullable = True
            colvarValorSaldo.IsPrimaryKey = False
            colvarValorSaldo.IsForeignKey = False
            colvarValorSaldo.IsReadOnly = False
            schema.Columns.Add(colvarValorSaldo)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarSaldoAnoAnterior As New TableSchema.TableColumn(schema)
            colvarSaldoAnoAnterior.ColumnName = "SaldoAnoAnterior"
            colvarSaldoAnoAnterior.DataType = DbType.Double
            colvarSaldoAnoAnterior.MaxLength = 0
            colvarSaldoAnoAnterior.AutoIncrement = False
            colvarSaldoAnoAnterior.IsNullable = True
            colvarSaldoAnoAnterior.IsPrimaryKey = False
            colvarSaldoAnoAnterior.IsForeignKey = False
            colvarSaldoAnoAnterior.IsReadOnly = False
            schema.Columns.Add(colvarSaldoAnoAnterior)


            ' Schema checks BaseSchema, so once it is assigned the property returns this table
            ' without calling SetSQLProps again.
            BaseSchema = schema

            ' Registering under the table name lets the provider look this schema up by that name.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaReceitasProprias", schema)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Starts a query on this table; going through Schema ensures the columns exist even if no
    ''' instance has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region ".ctors"
    ''' <summary>
    ''' A blank record: the schema is ensured, in-code defaults are applied, and the record is
    ''' flagged new so that Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With True, column defaults come from the database through ForceDefaults. With False the
    ''' object starts empty, because this constructor skips SetDefaults in both branches.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults = True Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Lets the key and parameter constructors share the same defaulting step as the parameterless
    ''' constructor.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub


    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Loads the row whose primary key equals keyID after defaults are applied, so the loaded
        ' values replace them.
        LoadByKey(keyID)
    End Sub

    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Loads by any column; columnName should be one of the Columns names, for example
        ' Columns.TipoRegisto.
        LoadByParam(columnName, columnValue)
    End Sub
#End Region

#Region "Props"
    <XmlAttribute("PK_ContaGerenciaReceitasProprias")> _
    Public Property PK_ContaGerenciaReceitasProprias() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaReceitasProprias)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ContaGerenciaReceitasProprias, value)
        End Set
    End Property

    <XmlAttribute("FK_ContaGerencia")> _
    Public Property FK_ContaGerencia() As Integer
        Get
            ' A null column reads as 0 through GetValueOrDefault, so use FK_ContaGerenciaHasValue
            ' to tell a null apart from a stored 0.
            Return GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia).GetValueOrDefault
        End Get
        Set(ByVal value As Integer)
            ' The setter takes a non-nullable Integer, so this property can never write null; only
            ' the HasValue setter can.
            SetColumnValue(Columns.FK_ContaGerencia, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContaGerenciaHasValue() As Boolean
        Get
            ' Reads the raw nullable value, so this is True for a stored 0 and False only for a
            ' database null.
            Return (GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia).HasValue)
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null. True stores 0 only when the column is null and
            ' leaves an existing value, such as 42, unchanged.
            If Not value Then
                SetColumnValue(Columns.FK_ContaGerencia, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia).HasValue) Then
                SetColumnValue(Columns.FK_ContaGerencia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoRegisto")> _
    Public Property TipoRegisto() As String
        Get
            ' String columns have no HasValue companion; a null column simply reads as Nothing.
            Return GetColumnValue(Of String)(Columns.TipoRegisto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoRegisto, value)
        End Set
    End Property

    <XmlAttribute("DescricaoRegisto")> _
    Public Property DescricaoRegisto() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoRegisto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoRegisto, value)
        End Set
    End Property

    <XmlAttribute("ValorDebito")> _
    Public Property ValorDebito() As Double
        Get
            ' Same pattern as FK_ContaGerencia: a null debit reads as 0.0.
            Return GetColumnValue(Of Double?)(Columns.ValorDebito).GetValueOrDefault
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorDebito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorDebitoHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Double?)(Columns.ValorDebito).HasValue)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ValorDebito, Nothing)
            ElseIf value And (Not GetColumnValue(Of Double?)(Columns.ValorDebito).HasValue) Then
                SetColumnValue(Columns.ValorDebito, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorCredito")> _
    Public Property ValorCredito() As Double
        Get
            Return GetColumnValue(Of Double?)(Columns.ValorCredito).GetValueOrDefault
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorCredito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorCreditoHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Double?)(Columns.ValorCredito).HasValue)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ValorCredito, Nothing)
            ElseIf value And (Not GetColumnValue(Of Double?)(Columns.ValorCredito).HasValue) Then
                SetColumnValue(Columns.ValorCredito, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorSaldo")> _
    Public Property ValorSaldo() As Double
        Get
            ' The balance is stored as given and nothing here derives it from the other amounts.
            ' For example, a debit of 100 and a credit of 40 leave ValorSaldo at whatever the
            ' caller set.
            Return GetColumnValue(Of Double?)(Columns.ValorSaldo).GetValueOrDefault
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorSaldo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorSaldoHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Double?)(Columns.ValorSaldo).HasValue)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ValorSaldo, Nothing)
            ElseIf value And (Not GetColumnValue(Of Double?)(Columns.ValorSaldo).HasValue) Then
                SetColumnValue(Columns.ValorSaldo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as the fixed fallback date given here, not DateTime.MinValue. The
            ' HasValue setter writes that same date, so only CreatedOnHasValue tells a null apart
            ' from an explicit fallback.
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return (GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And (Not GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue) Then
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
            ' Uses the same fallback date as CreatedOn; keep the getters and the matching HasValue
            ' setters in step.
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return (GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And (Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue) Then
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

    <XmlAttribute("SaldoAnoAnterior")> _
    Public Property SaldoAnoAnterior() As Double
        Get
            ' This amount was added after the user-name columns, so it sits at schema index 11,
            ' not beside the other amounts.
            Return GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior).GetValueOrDefault
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.SaldoAnoAnterior, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SaldoAnoAnteriorHasValue() As Boolean
        Get
            Return (GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior).HasValue)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.SaldoAnoAnterior, Nothing)
            ElseIf value And (Not GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior).HasValue) Then
                SetColumnValue(Columns.SaldoAnoAnterior, 0)
            End If
        End Set
    End Property


#End Region

#Region "ForeignKey Properties"

#End Region

#Region "ForeignKey GetReferenceKey"

#End Region

#Region "Classe Parcial"

    ''' <summary>
    ''' Grava um registo
    ''' </summary>
    Public Shared Sub Insert(varFK_ContaGerencia As Integer, varTipoRegisto As String, varDescricaoRegisto As String, varValorDebito As Double, varValorCredito As Double, varValorSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varSaldoAnoAnterior As Double)
        ' The parameterless constructor applies defaults and marks the item new, so Save inserts
        ' it and the database assigns the key. Insert returns nothing, so the caller does not get
        ' that key.
        Dim item As New M_ContaGerenciaReceitasProprias()

        ' Each value passes through a typed property, so every nullable column is saved with a
        ' value (0, the given number or the given date) and never with null.
        item.FK_ContaGerencia = varFK_ContaGerencia
        item.TipoRegisto = varTipoRegisto
        item.DescricaoRegisto = varDescricaoRegisto
        item.ValorDebito = varValorDebito
        item.ValorCredito = varValorCredito
        item.ValorSaldo = varValorSaldo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.SaldoAnoAnterior = varSaldoAnoAnterior

        ' HttpContext.Current is Nothing outside a web request, for example in a service or a
        ' test. In that case the name comes from the thread's principal and is passed to Save.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

    ''' <summary>
    ''' Actualiza um registo
    ''' </summary>
    Public Shared Sub Update(varPK_ContaGerenciaReceitasProprias As Integer, varFK_ContaGerencia As Integer, varTipoRegisto As String, varDescricaoRegisto As String, varValorDebito As Double, varValorCredito As Double, varValorSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varSaldoAnoAnterior As Double)
        ' A fresh instance is used instead of loading the row, so nothing is read from the
        ' database first; the values passed in are what Save writes.
        Dim item As New M_ContaGerenciaReceitasProprias()

        ' The key selects the row to update, so it must belong to an existing row.
        item.PK_ContaGerenciaReceitasProprias = varPK_ContaGerenciaReceitasProprias
        item.FK_ContaGerencia = varFK_ContaGerencia
        item.TipoRegisto = varTipoRegisto
        item.DescricaoRegisto = varDescricaoRegisto
        item.ValorDebito = varValorDebito
        item.ValorCredito = varValorCredito
        item.ValorSaldo = varValorSaldo
        ' The creation columns are assigned too, so callers must pass the stored creation values
        ' to keep them.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.SaldoAnoAnterior = varSaldoAnoAnterior
        ' Clearing IsNew after the constructor's MarkNew makes Save update the row with this key
        ' instead of inserting a new one.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_ContaGerenciaReceitasPropriasColumn() As TableSchema.TableColumn
        Get
            ' Index 0 matches the first Add in GetTableSchema; each accessor below depends on that
            ' order, not on the column name.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContaGerenciaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoRegistoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoRegistoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ValorSaldoColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property SaldoAnoAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Column names as strings, used by every property's GetColumnValue and SetColumnValue call;
    ''' each one must equal a ColumnName in GetTableSchema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, so this field exists
        ''' only to make the structure valid; all the names below are Shared.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' These are Shared fields rather than constants, so their values are the only link between
        ''' the properties and the schema columns.
        ''' </summary>
        Public Shared PK_ContaGerenciaReceitasProprias As String = "PK_ContaGerenciaReceitasProprias"
        Public Shared FK_ContaGerencia As String = "FK_ContaGerencia"
        Public Shared TipoRegisto As String = "TipoRegisto"
        Public Shared DescricaoRegisto As String = "DescricaoRegisto"
        Public Shared ValorDebito As String = "ValorDebito"
        Public Shared ValorCredito As String = "ValorCredito"
        Public Shared ValorSaldo As String = "ValorSaldo"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared SaldoAnoAnterior As String = "SaldoAnoAnterior"

    End Structure

End Class
End Namespace
