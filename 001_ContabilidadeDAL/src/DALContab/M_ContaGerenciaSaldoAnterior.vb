' Maps the dbo table M_ContaGerenciaSaldoAnterior onto SubSonic active-record objects. It defines
' a list type that trims already loaded rows in memory against its where clauses, and a record
' type with typed column properties, static Insert/Update helpers and column metadata. Every
' constructor, and the Schema property, builds the table schema once and registers it with the
' SubSonicProviderContabilidade provider, so queries and column lookups work before any row is
' loaded. Each property reads and writes through GetColumnValue/SetColumnValue, keyed by the name
' strings in Columns. Each nullable numeric or date column pairs its typed property with a
' HasValue flag.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

<Serializable()> _
Public Class M_ContaGerenciaSaldoAnteriorCollection
    Inherits ActiveList(Of M_ContaGerenciaSaldoAnterior, M_ContaGerenciaSaldoAnteriorCollection)
    ''' <summary>
    ''' Applies the list's where clauses to rows already in memory rather than in SQL, and returns
    ''' the same list after removing rows in place. Each clause's ColumnName is looked up by
    ''' reflection as a property name on the row, so it must match a public property such as
    ''' ValorSaldo.
    ''' </summary>
    Public Function Filter() As M_ContaGerenciaSaldoAnteriorCollection
        ' Walks from the last index down, so removing the current row never shifts a row that has
        ' not yet been visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_ContaGerenciaSaldoAnterior = Me(i)
            ' A row survives only if it passes every clause; one failed clause is enough to drop
            ' it.
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim val As System.Reflection.PropertyInfo = item.GetType.GetProperty(Where.ColumnName)

                If val.CanRead Then
                    Dim ColumnValue = val.GetValue(item, Nothing)

                    ' Only Equals comparisons are evaluated; a clause with any other comparison
                    ' never removes a row.
                    Select Case Where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also compares the boxed types, so FK_ContaGerencia
                            ' (Integer 5) does not match a clause value of Long 5 or the string
                            ' "5".
                            If Not System.Object.Equals(ColumnValue, Where.ParameterValue) Then
                                remove = True
                            End If

                    End Select
                End If

                If remove Then
                    Me.Remove(item)
                    ' The row is already gone, so the remaining clauses are skipped for it.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class


<Serializable()> _
Partial Public Class M_ContaGerenciaSaldoAnterior
    Inherits ActiveRecord(Of M_ContaGerenciaSaldoAnterior)

    ''' <summary>
    ''' Builds a new unsaved row with the in-code defaults applied; the schema must exist before
    ''' defaults are set, hence the call order.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With True the database defaults are forced in; with False no defaults are applied at all,
    ''' unlike the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Applies defaults first, then overwrites them with the row whose primary key equals keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row in which the named column equals columnValue; columnName should be one of the
    ''' Columns strings.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Lazy accessor: the first read builds and registers the schema, and later reads return the
    ''' cached BaseSchema.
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
        ' The guard makes the build run only once, although every constructor calls it.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("M_ContaGerenciaSaldoAnterior", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKContaGerenciaSaldoAnterior As New TableSchema.TableColumn(schema)
            colvarPKContaGerenciaSaldoAnterior.ColumnName = "PK_ContaGerenciaSaldoAnterior"
            colvarPKContaGerenciaSaldoAnterior.DataType = DbType.Int32
            colvarPKContaGerenciaSaldoAnterior.MaxLength = 0
            ' The key is generated by the database, so Insert leaves it unset and Update must
            ' supply it.
            colvarPKContaGerenciaSaldoAnterior.AutoIncrement = True
            colvarPKContaGerenciaSaldoAnterior.IsNullable = False
            colvarPKContaGerenciaSaldoAnterior.IsPrimaryKey = True
            colvarPKContaGerenciaSaldoAnterior.IsForeignKey = False
            colvarPKContaGerenciaSaldoAnterior.IsReadOnly = False

            ' Columns are added in a fixed order, and the static *Column properties below read
            ' them by position (0 to 10). Reordering these Add calls would make those properties
            ' return the wrong column.
            schema.Columns.Add(colvarPKContaGerenciaSaldoAnterior)

            Dim colvarFKContaGerencia As New TableSchema.TableColumn(schema)
            colvarFKContaGerencia.ColumnName = "FK_ContaGerencia"
            colvarFKContaGerencia.DataType = DbType.Int32
            colvarFKContaGerencia.MaxLength = 0
            colvarFKContaGerencia.AutoIncrement = False
            colvarFKContaGerencia.IsNullable = True
            colvarFKContaGerencia.IsPrimaryKey = False
            colvarFKContaGerencia.IsForeignKey = False
            colvarFKContaGerencia.IsReadOnly = False

            schema.Columns.Add(colvarFKContaGerencia)

            Dim colvarTipoRegisto As New TableSchema.TableColumn(schema)
            colvarTipoRegisto.ColumnName = "TipoRegisto"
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

            ' Set before provider registration, so Schema returns this instance from now on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaSaldoAnterior", schema)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so a query can be built before any instance
    ''' exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

    <XmlAttribute("PK_ContaGerenciaSaldoAnterior")> _
    Public Property PK_ContaGerenciaSaldoAnterior() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaSaldoAnterior)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ContaGerenciaSaldoAnterior, value)
        End Set
    End Property

    ''' <summary>
    ''' A database null comes back as Nothing, which an Integer turns into 0, so null and a real 0
    ''' read the same here; use FK_ContaGerenciaHasValue to tell them apart.
    ''' </summary>
    <XmlAttribute("FK_ContaGerencia")> _
    Public Property FK_ContaGerencia() As Integer
        Get
            Dim l_fkcontagerencia As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
            If Not l_fkcontagerencia.HasValue() Then
                Return Nothing
            Else
                Return l_fkcontagerencia
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ContaGerencia, value)
        End Set
    End Property

    ''' <summary>
    ''' Not serialized to XML; it only reports or controls whether FK_ContaGerencia holds a database
    ''' null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ContaGerenciaHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia).HasValue() Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores a null. Setting True stores 0 only when the column is null, so
            ' an existing value such as 42 is kept.
            Dim l_fkcontagerencia As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
            If Not value Then
                SetColumnValue(Columns.FK_ContaGerencia, Nothing)
            ElseIf value And Not l_fkcontagerencia.HasValue() Then
                SetColumnValue(Columns.FK_ContaGerencia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoRegisto")> _
    Public Property TipoRegisto() As String
        Get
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

    ''' <summary>
    ''' Null reads as 0.0, exactly like a stored 0.0; ValorDebitoHasValue distinguishes them.
    ''' </summary>
    <XmlAttribute("ValorDebito")> _
    Public Property ValorDebito() As Double
        Get
            Dim l_valordebito As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
            If Not l_valordebito.HasValue() Then
                Return Nothing
            Else
                Return l_valordebito
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorDebito, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rule as the other flags: False writes null, and True writes 0 only if the column is
    ''' currently null. For example, a null ValorDebito becomes 0, while 12.5 stays 12.5.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorDebitoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorDebito).HasValue() Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim l_valordebito As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
            If Not value Then
                SetColumnValue(Columns.ValorDebito, Nothing)
            ElseIf value And Not l_valordebito.HasValue() Then
                SetColumnValue(Columns.ValorDebito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0.0; check ValorCreditoHasValue when the difference matters.
    ''' </summary>
    <XmlAttribute("ValorCredito")> _
    Public Property ValorCredito() As Double
        Get
            Dim l_valorcredito As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
            If Not l_valorcredito.HasValue() Then
                Return Nothing
            Else
                Return l_valorcredito
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorCredito, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorCreditoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorCredito).HasValue() Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim l_valorcredito As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
            If Not value Then
                SetColumnValue(Columns.ValorCredito, Nothing)
            ElseIf value And Not l_valorcredito.HasValue() Then
                SetColumnValue(Columns.ValorCredito, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0.0; check ValorSaldoHasValue when the difference matters.
    ''' </summary>
    <XmlAttribute("ValorSaldo")> _
    Public Property ValorSaldo() As Double
        Get
            Dim l_valorsaldo As Double? = GetColumnValue(Of Double?)(Columns.ValorSaldo)
            If Not l_valorsaldo.HasValue() Then
                Return Nothing
            Else
                Return l_valorsaldo
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorSaldo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorSaldoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorSaldo).HasValue() Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim l_valorsaldo As Double? = GetColumnValue(Of Double?)(Columns.ValorSaldo)
            If Not value Then
                SetColumnValue(Columns.ValorSaldo, Nothing)
            ElseIf value And Not l_valorsaldo.HasValue() Then
                SetColumnValue(Columns.ValorSaldo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null date reads as 1 Jan 1900 rather than DateTime.MinValue; a stored 1900-01-01 is
    ''' indistinguishable without CreatedOnHasValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim l_createdon As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not l_createdon.HasValue() Then
                Return New DateTime(1900, 1, 1)
            Else
                Return l_createdon
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue() Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null date stores 1 Jan 1900, the same value the getter reports for
            ' null.
            Dim l_createdon As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not l_createdon.HasValue() Then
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

    ''' <summary>
    ''' A null date reads as 1 Jan 1900, as with CreatedOn; ModifiedOnHasValue tells a real value
    ''' from a null.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim l_modifiedon As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not l_modifiedon.HasValue() Then
                Return New DateTime(1900, 1, 1)
            Else
                Return l_modifiedon
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue() Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim l_modifiedon As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not l_modifiedon.HasValue() Then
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


    ''' <summary>
    ''' Creates and saves a new row in one call. Every column is set, so none can be left null this
    ''' way, and the key is produced by the database.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_ContaGerencia As Integer, ByVal varTipoRegisto As String, ByVal varDescricaoRegisto As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varValorSaldo As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New M_ContaGerenciaSaldoAnterior()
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

        ' The user name passed to Save comes from the web request when one is running, otherwise
        ' from the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row with key varPK_ContaGerenciaSaldoAnterior, without
    ''' reading it first, so the caller must pass the full set of values, including the creation
    ''' fields.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ContaGerenciaSaldoAnterior As Integer, ByVal varFK_ContaGerencia As Integer, ByVal varTipoRegisto As String, ByVal varDescricaoRegisto As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varValorSaldo As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New M_ContaGerenciaSaldoAnterior()
        item.PK_ContaGerenciaSaldoAnterior = varPK_ContaGerenciaSaldoAnterior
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

        ' A freshly constructed object is marked new, so this flag is what makes Save update the
        ' existing row instead of inserting one.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Each of these accessors depends on the Add order in GetTableSchema; index 0 is the primary
    ''' key and index 10 is ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_ContaGerenciaSaldoAnteriorColumn() As TableSchema.TableColumn
        Get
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


    ''' <summary>
    ''' Column-name strings used as keys by every property accessor and by the Filter reflection
    ''' lookup; they must equal both the schema column names and the property names.
    ''' </summary>
    Public Structure Columns
        Public Shared PK_ContaGerenciaSaldoAnterior As String = "PK_ContaGerenciaSaldoAnterior"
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
        Public x As Integer


    End Structure
End Class

End Namespace
