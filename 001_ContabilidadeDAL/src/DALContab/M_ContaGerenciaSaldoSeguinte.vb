' Maps the M_ContaGerenciaSaldoSeguinte table onto a SubSonic ActiveRecord whose rows hold
' ValorDebito, ValorCredito and ValorSaldo amounts, a FK_ContaGerencia value, TipoRegisto and
' DescricaoRegisto text and audit columns. The table schema is built once in code, kept as the
' shared base schema and registered with the named provider. Every constructor, query and typed
' column accessor reaches it through Schema. Properties read and write values by name through the
' Columns strings, and each nullable non-string column has a HasValue flag because its getter
' hides nulls behind a fallback value. The shared Insert and Update helpers fill a fresh instance
' field by field and save it under the current user's name.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_ContaGerenciaSaldoSeguinte table.
    ''' </summary>
    <Serializable> _
    Partial Public Class M_ContaGerenciaSaldoSeguinte
        Inherits ActiveRecord(Of M_ContaGerenciaSaldoSeguinte)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' The schema must exist before SetDefaults fills column defaults. MarkNew flags the
        ''' instance so that Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, SetDefaults never runs here. When
        ''' useDatabaseDefaults is True, ForceDefaults is used instead. When it is False, no
        ''' defaults are applied before MarkNew.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Shared by the default and loading constructors so that defaults are set before LoadByKey
        ''' or LoadByParam runs.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key. MarkNew is not called, so the record's state comes
        ''' from LoadByKey.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching columnName against columnValue. The name should be one of the Columns
        ''' strings so it matches a column in the schema.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Every constructor calls this first, so column metadata is in place before defaults or
        ''' loads touch it.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema on first access, so CreateQuery and the typed column accessors work
        ''' even before any instance has been constructed.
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
            ' Skips the build once the base class reports the schema as initialised, so later
            ' constructor calls neither rebuild the columns nor register the table again. The
            ' provider name SubSonicProviderContabilidade is used both here and in the AddSchema
            ' call below, so the two must change together.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaSaldoSeguinte", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns

                Dim colvarPKContaGerenciaSaldoSeguinte As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' The key is AutoIncrement, so the database supplies it on insert. That is why
                ' Insert takes no key, and only Update and the setter assign it.
                colvarPKContaGerenciaSaldoSeguinte.ColumnName = "PK_ContaGerenciaSaldoSeguinte"
                colvarPKContaGerenciaSaldoSeguinte.DataType = DbType.Int32
                colvarPKContaGerenciaSaldoSeguinte.MaxLength = 0
                colvarPKContaGerenciaSaldoSeguinte.AutoIncrement = True
                colvarPKContaGerenciaSaldoSeguinte.IsNullable = False
                colvarPKContaGerenciaSaldoSeguinte.IsPrimaryKey = True
                colvarPKContaGerenciaSaldoSeguinte.IsForeignKey = False
                colvarPKContaGerenciaSaldoSeguinte.IsReadOnly = False
                tblSchema.Columns.Add(colvarPKContaGerenciaSaldoSeguinte)

                Dim colvarFKContaGerencia As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' FK_ContaGerencia is nullable and IsForeignKey is False here, so this schema
                ' attaches no relationship metadata to it.
                colvarFKContaGerencia.ColumnName = "FK_ContaGerencia"
                colvarFKContaGerencia.DataType = DbType.Int32
                colvarFKContaGerencia.MaxLength = 0
                colvarFKContaGerencia.AutoIncrement = False
                colvarFKContaGerencia.IsNullable = True
                colvarFKContaGerencia.IsPrimaryKey = False
                colvarFKContaGerencia.IsForeignKey = False
                colvarFKContaGerencia.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKContaGerencia)

                Dim colvarTipoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarTipoRegisto.ColumnName = "TipoRegisto"
                colvarTipoRegisto.DataType = DbType.AnsiString
                ' MaxLength gives the AnsiString column sizes: 15 here, 255 for DescricaoRegisto
                ' and 50 for CreatedBy and ModifiedBy.
                colvarTipoRegisto.MaxLength = 15
                colvarTipoRegisto.AutoIncrement = False
                colvarTipoRegisto.IsNullable = True
                colvarTipoRegisto.IsPrimaryKey = False
                colvarTipoRegisto.IsForeignKey = False
                colvarTipoRegisto.IsReadOnly = False
                tblSchema.Columns.Add(colvarTipoRegisto)

                Dim colvarDescricaoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDescricaoRegisto.ColumnName = "DescricaoRegisto"
                colvarDescricaoRegisto.DataType = DbType.AnsiString
                colvarDescricaoRegisto.MaxLength = 255
                colvarDescricaoRegisto.AutoIncrement = False
                colvarDescricaoRegisto.IsNullable = True
                colvarDescricaoRegisto.IsPrimaryKey = False
                colvarDescricaoRegisto.IsForeignKey = False
                colvarDescricaoRegisto.IsReadOnly = False
                tblSchema.Columns.Add(colvarDescricaoRegisto)

                Dim colvarValorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' ValorDebito, ValorCredito and ValorSaldo are nullable Double columns whose
                ' getters turn a null into 0.0.
                colvarValorDebito.ColumnName = "ValorDebito"
                colvarValorDebito.DataType = DbType.Double
                colvarValorDebito.MaxLength = 0
                colvarValorDebito.AutoIncrement = False
                colvarValorDebito.IsNullable = True
                colvarValorDebito.IsPrimaryKey = False
                colvarValorDebito.IsForeignKey = False
                colvarValorDebito.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorDebito)

                Dim colvarValorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValorCredito.ColumnName = "ValorCredito"
                colvarValorCredito.DataType = DbType.Double
                colvarValorCredito.MaxLength = 0
                colvarValorCredito.AutoIncrement = False
                colvarValorCredito.IsNullable = True
                colvarValorCredito.IsPrimaryKey = False
                colvarValorCredito.IsForeignKey = False
                colvarValorCredito.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorCredito)

                Dim colvarValorSaldo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValorSaldo.ColumnName = "ValorSaldo"
                colvarValorSaldo.DataType = DbType.Double
                colvarValorSaldo.MaxLength = 0
                colvarValorSaldo.AutoIncrement = False
                colvarValorSaldo.IsNullable = True
                colvarValorSaldo.IsPrimaryKey = False
                colvarValorSaldo.IsForeignKey = False
                colvarValorSaldo.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorSaldo)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' The audit columns are nullable too. CreatedOn and ModifiedOn getters fall back
                ' to a fixed DateTime in year 1900 when null.
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 50
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedBy)

                ' Kept as the shared base schema before registration. The typed column accessors
                ' read Columns by position, so the add order above (key at 0 through ModifiedBy at
                ' 10) is part of the contract.
                BaseSchema = tblSchema
                ' add this schema to the provider
                ' so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaSaldoSeguinte", tblSchema)
            End If
        End Sub

        ''' <summary>
        ''' Passing through Schema guarantees the table definition is built before the Query is
        ''' created.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Every property goes through GetColumnValue or SetColumnValue keyed by a Columns string,
        ''' so each string must equal the ColumnName set in GetTableSchema.
        ''' </summary>
        <XmlAttribute("PK_ContaGerenciaSaldoSeguinte")> _
        Public Property PK_ContaGerenciaSaldoSeguinte As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaSaldoSeguinte)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_ContaGerenciaSaldoSeguinte, value)
            End Set
        End Property

        <XmlAttribute("FK_ContaGerencia")> _
        Public Property FK_ContaGerencia As Integer
            Get
                ' A null FK_ContaGerencia reads as 0, so 0 and null look the same through this
                ' property. FK_ContaGerenciaHasValue tells them apart.
                Return If(GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ContaGerencia), 0)
            End Get
            Set(value As Integer)
                ' Assigning 0 stores 0, not null. Only FK_ContaGerenciaHasValue = False writes
                ' null.
                SetColumnValue(Columns.FK_ContaGerencia, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_ContaGerenciaHasValue As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ContaGerencia) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(value As Boolean)
                ' The current value is read first so that setting True changes only a null column.
                ' For example, with FK_ContaGerencia null, True stores 0, and setting True again
                ' keeps whatever value is there. Setting False always writes null.
                Dim colValue As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(Columns.FK_ContaGerencia)
                If value = False Then
                    SetColumnValue(Columns.FK_ContaGerencia, Nothing)
                ElseIf value And colValue Is Nothing Then
                    SetColumnValue(Columns.FK_ContaGerencia, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns have no HasValue flag and no fallback; the value from GetColumnValue is
        ''' returned as is.
        ''' </summary>
        <XmlAttribute("TipoRegisto")> _
        Public Property TipoRegisto As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoRegisto)
            End Get
            Set(value As String)
                SetColumnValue(Columns.TipoRegisto, value)
            End Set
        End Property

        <XmlAttribute("DescricaoRegisto")> _
        Public Property DescricaoRegisto As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoRegisto)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DescricaoRegisto, value)
            End Set
        End Property

        <XmlAttribute("ValorDebito")> _
        Public Property ValorDebito As Double
            Get
                ' A null ValorDebito reads as 0.0. ValorDebitoHasValue distinguishes a stored zero
                ' from a missing value.
                Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorDebito), 0.0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorDebito, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorDebitoHasValue As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorDebito) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(value As Boolean)
                ' Same pattern as FK_ContaGerenciaHasValue: False writes null, and True writes 0
                ' only when the column is currently null.
                Dim colValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorDebito)
                If value = False Then
                    SetColumnValue(Columns.ValorDebito, Nothing)
                ElseIf value And colValue Is Nothing Then
                    SetColumnValue(Columns.ValorDebito, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValorCredito")> _
        Public Property ValorCredito As Double
            Get
                ' A null ValorCredito reads as 0.0, just like ValorDebito.
                Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorCredito), 0.0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorCredito, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorCreditoHasValue As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorCredito) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(value As Boolean)
                ' True fills a null ValorCredito with 0 and leaves an existing amount untouched.
                Dim colValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorCredito)
                If value = False Then
                    SetColumnValue(Columns.ValorCredito, Nothing)
                ElseIf value And colValue Is Nothing Then
                    SetColumnValue(Columns.ValorCredito, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValorSaldo")> _
        Public Property ValorSaldo As Double
            Get
                ' ValorSaldo is stored as its own column; this class never computes it from
                ' ValorDebito or ValorCredito.
                Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorSaldo), 0.0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorSaldo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorSaldoHasValue As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorSaldo) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(value As Boolean)
                ' False writes null, and True stores 0 only when ValorSaldo is currently null.
                Dim colValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorSaldo)
                If value = False Then
                    SetColumnValue(Columns.ValorSaldo, Nothing)
                ElseIf value And colValue Is Nothing Then
                    SetColumnValue(Columns.ValorSaldo, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                ' A null CreatedOn reads as the year-1900 fallback, so callers see that value
                ' rather than an error or DateTime.MinValue.
                Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(value As Boolean)
                Dim colValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And colValue Is Nothing Then
                    ' Turning the flag on for a null CreatedOn stores the same year-1900 value the
                    ' getter falls back to. Reading CreatedOn afterwards looks identical, but
                    ' CreatedOnHasValue now returns True.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                ' ModifiedOn uses the same year-1900 fallback as CreatedOn when the column is
                ' null.
                Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(value As Boolean)
                Dim colValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And colValue Is Nothing Then
                    ' As with CreatedOn, the stored value equals the getter's fallback, so only
                    ' ModifiedOnHasValue reveals the change.
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

#End Region

#Region "Shared Insert"
        ''' <summary>
        ''' Creates and saves a new row in one call. Every value parameter is non-nullable, so this
        ''' helper cannot leave nullable columns null: varValorDebito = 0 saves 0, and a DateTime
        ''' argument is always written.
        ''' </summary>
        Public Shared Sub Insert(varFK_ContaGerencia As Integer, varTipoRegisto As String, varDescricaoRegisto As String, varValorDebito As Double, varValorCredito As Double, varValorSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            ' The parameterless constructor applies defaults and calls MarkNew, so the Save below
            ' inserts and the database assigns the key.
            Dim newItem As New M_ContaGerenciaSaldoSeguinte()
            newItem.FK_ContaGerencia = varFK_ContaGerencia
            newItem.TipoRegisto = varTipoRegisto
            newItem.DescricaoRegisto = varDescricaoRegisto
            newItem.ValorDebito = varValorDebito
            newItem.ValorCredito = varValorCredito
            newItem.ValorSaldo = varValorSaldo
            newItem.CreatedOn = varCreatedOn
            newItem.CreatedBy = varCreatedBy
            newItem.ModifiedOn = varModifiedOn
            newItem.ModifiedBy = varModifiedBy
            ' Under an ASP.NET request, the request user's name is passed to Save. Otherwise the
            ' current thread principal's name is used.
            If (System.Web.HttpContext.Current IsNot Nothing) Then
                newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Shared Update"
        Public Shared Sub Update(varPK_ContaGerenciaSaldoSeguinte As Integer, varFK_ContaGerencia As Integer, varTipoRegisto As String, varDescricaoRegisto As String, varValorDebito As Double, varValorCredito As Double, varValorSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            ' Builds a fresh instance instead of loading the row. Every listed column is
            ' overwritten with the supplied values, including CreatedOn and CreatedBy.
            Dim newItem As New M_ContaGerenciaSaldoSeguinte()
            newItem.PK_ContaGerenciaSaldoSeguinte = varPK_ContaGerenciaSaldoSeguinte
            newItem.FK_ContaGerencia = varFK_ContaGerencia
            newItem.TipoRegisto = varTipoRegisto
            newItem.DescricaoRegisto = varDescricaoRegisto
            newItem.ValorDebito = varValorDebito
            newItem.ValorCredito = varValorCredito
            newItem.ValorSaldo = varValorSaldo
            newItem.CreatedOn = varCreatedOn
            newItem.CreatedBy = varCreatedBy
            newItem.ModifiedOn = varModifiedOn
            newItem.ModifiedBy = varModifiedBy
            ' The constructor called MarkNew, so IsNew is cleared here; Save then updates the row
            ' keyed by varPK_ContaGerenciaSaldoSeguinte instead of inserting a new one.
            newItem.IsNew = False
            If (System.Web.HttpContext.Current IsNot Nothing) Then
                newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Each accessor returns a column by its position in Schema.Columns, matching the add order
        ''' in GetTableSchema. Inserting or reordering a column there shifts every index below.
        ''' </summary>
        Public Shared ReadOnly Property PK_ContaGerenciaSaldoSeguinteColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ContaGerenciaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property TipoRegistoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoRegistoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ValorDebitoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ValorCreditoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ValorSaldoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
            Get
                ' Index 10 is the last of the eleven columns added in GetTableSchema.
                Return Schema.Columns(10)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column name strings used by every property accessor. Each must equal the ColumnName
        ''' given in GetTableSchema, or GetColumnValue and SetColumnValue will address the wrong or
        ''' no column.
        ''' </summary>
        Public Structure Columns

            Public x As Integer

            Public Shared PK_ContaGerenciaSaldoSeguinte As String = "PK_ContaGerenciaSaldoSeguinte"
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

        End Structure

#End Region

    End Class

End Namespace
